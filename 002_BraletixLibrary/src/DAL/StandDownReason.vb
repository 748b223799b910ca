' Loads and stores stand-down reason lookup records, using stored procedures for selects, delete
' and save, and inline parameterised SQL for the lookup by ID and the display-order update. Each
' instance holds one row, filled by the DataRow constructor, which the list and single selects
' share. The two procedure-based select methods log exceptions and return Nothing.
' getStandDownReasonByID, UpdateOrd, DeleteStandDownReason and Save have no handler, so their
' errors reach the caller. Save writes the ID returned by the database back through its ByRef
' argument.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class StandDownReason

#Region "StandDownReason - Properties"
    Private m_StandDownReasonID As Integer = 0
    Private m_Code As String = ""
    Private m_Description As String = ""
    Private m_UpdatedBy As Integer = 0
    Private m_LastUpdated As Date = Date.MinValue
    ''' <summary>
    ''' Stays Nothing until a constructor or the UpdateVer setter assigns an array.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing
#End Region

#Region "StandDownReason - Constructor"
    Public Sub New()

    End Sub
    Public Sub New(ByVal StandDownReasonID As Integer, ByVal Code As String, ByVal Description As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte)
        m_StandDownReasonID = StandDownReasonID
        m_Code = Code
        m_Description = Description
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer
    End Sub
    ''' <summary>
    ''' Description is the only column checked for DBNull; when it is null, m_Description keeps its
    ''' default "". A null in any other column throws on conversion. UpdateVer receives the array
    ''' object taken from the row.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_StandDownReasonID = Data("StandDownReasonID")
        m_Code = Data("Code")
        If Not TypeOf Data("Description") Is DBNull Then
            m_Description = Data("Description")
        End If
        m_UpdatedBy = Data("UpdatedBy")
        m_LastUpdated = Data("LastUpdated")
        m_UpdateVer = Data("UpdateVer")
    End Sub
#End Region

#Region "StandDownReason - Shared Methods"
    ''' <summary>
    ''' Returns the first matching DataRow, which still belongs to its DataTable, or Nothing when no
    ''' row matches. The Integer argument widens to the BigInt parameter.
    ''' </summary>
    Public Shared Function getStandDownReasonByID(ByVal StandDownReasonID As Integer) As DataRow
        Dim pa As SqlParameter() = New SqlParameter(0) {}
        pa(0) = New SqlParameter("@StandDownReasonID", SqlDbType.BigInt)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = StandDownReasonID
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from StandDownReason where StandDownReasonID=@StandDownReasonID", pa)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Sets DisplayOrder for one reason. Note the argument order: the new order comes first, the ID
    ''' second. If no row matches, the statement affects nothing and no error is raised.
    ''' </summary>
    Public Shared Sub UpdateOrd(ByVal displayOrder As Integer, ByVal id As Long)
        Dim pa As SqlParameter() = New SqlParameter(1) {}
        pa(0) = New SqlParameter("@StandDownReasonID", SqlDbType.BigInt)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = id

        pa(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
        pa(1).Direction = ParameterDirection.Input
        pa(1).Value = displayOrder
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update StandDownReason set DisplayOrder=@displayOrder where StandDownReasonID=@StandDownReasonID", pa)

    End Sub

    Public Shared Function SelectAllStandDownReason() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "StandDownReason_SelectAll", Nothing)
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty result gives an empty list. A conversion error in any row discards the list and
    ''' returns Nothing after logging.
    ''' </summary>
    Public Shared Function SelectAllAsListStandDownReason() As List(Of StandDownReason)
        Dim List As New List(Of StandDownReason)
        Try
            Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "StandDownReason_SelectAll", Nothing)
            For Each Row As DataRow In Data.Tables(0).Rows
                List.Add(New StandDownReason(Row))
            Next
            Return List
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when nothing comes back, when no row matches, or after a logged error.
    ''' </summary>
    Public Shared Function SelectStandDownReason(ByVal StandDownReasonID As Integer) As StandDownReason
        Dim pa As SqlParameter() = New SqlParameter(0) {}
        pa(0) = New SqlParameter("@StandDownReasonID", SqlDbType.Int, 4)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = StandDownReasonID
        Try
            Dim Data As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "StandDownReason_Select", pa)
            If Data Is Nothing Then Return Nothing
            If Data.Tables.Count < 1 Then Return Nothing
            If Data.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New StandDownReason(Data.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Exceptions from the procedure propagate, and no result or row count is returned.
    ''' </summary>
    Public Shared Sub DeleteStandDownReason(ByVal StandDownReasonID As Integer)
        Dim pa As SqlParameter() = New SqlParameter(0) {}
        pa(0) = New SqlParameter("@StandDownReasonID", SqlDbType.Int, 4)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = StandDownReasonID
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "StandDownReason_Delete", pa)
    End Sub

    ''' <summary>
    ''' StandDownReasonID goes in as input and is then replaced by the Id column of the first
    ''' returned row. The method can only return True; failures arrive as exceptions. For example,
    ''' an empty result table makes Rows(0) throw IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function Save(ByRef StandDownReasonID As Long, ByVal Code As String, ByVal Description As String, ByVal DisplayOrder As Integer, ByVal UpdatedBy As Integer) As Boolean
        Dim pa As SqlParameter() = New SqlParameter(4) {}
        ' Code and Description are declared with sizes 50 and 255.
        pa(0) = New SqlParameter("@Code", SqlDbType.NVarChar, 50)
        pa(0).Direction = ParameterDirection.Input
        pa(0).Value = Code
        pa(1) = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
        pa(1).Direction = ParameterDirection.Input
        pa(1).Value = Description

        pa(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        pa(2).Direction = ParameterDirection.Input
        pa(2).Value = UpdatedBy

        pa(3) = New SqlParameter("@StandDownReasonID", SqlDbType.BigInt)
        pa(3).Direction = ParameterDirection.Input
        pa(3).Value = StandDownReasonID

        pa(4) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        pa(4).Direction = ParameterDirection.Input
        pa(4).Value = DisplayOrder

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_StandDownReason", pa)
        ' Implicit conversion from Object to Long. A DBNull Id throws InvalidCastException, and
        ' the caller's variable keeps its earlier value.
        StandDownReasonID = ds.Tables(0).Rows(0).Item("Id")
        Return True
    End Function
#End Region

#Region "StandDownReason - Public Properties"
    ''' <summary>
    ''' Plain accessors over the backing fields. Changing them does not touch the database; call
    ''' Save to persist.
    ''' </summary>
    Public Property StandDownReasonID() As Integer
        Get
            Return m_StandDownReasonID
        End Get
        Set(ByVal Value As Integer)
            m_StandDownReasonID = Value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return m_Code
        End Get
        Set(ByVal Value As String)
            m_Code = Value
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
#End Region

End Class
End Namespace
