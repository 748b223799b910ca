' Represents one unit-of-measure row and provides shared methods to list, look up, insert, update,
' reorder and delete UOM records. Reads come back either as a raw DataSet or as UOM objects built
' by the DataRow constructor. That constructor requires the columns ID, Name, DisplayOrder,
' LastUpdated, UpdatedBy and UpdateVer. Most calls use stored procedures, but SelectByName and
' UpdateOrd send parameterised SQL text. UpdateVer holds the row's timestamp bytes: InsertUOM
' hands back the new value, and UpdateUOM sends the caller's copy to UOM_Update.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class UOM
    ''' <summary>
    ''' In VB, assigning Nothing to an Integer gives 0. So an object from the empty constructor has
    ''' ID 0, DisplayOrder 0 and UpdatedBy 0.
    ''' </summary>
    Private m_ID As Integer = Nothing
    ''' <summary>
    ''' Backs the Name property; the constructors fill it from the Name argument or column.
    ''' </summary>
    Private m_TypeName As String = ""
    Private m_DisplayOrder As Integer = Nothing
    Private m_LastUpdated As DateTime = DateTime.MinValue
    Private m_UpdatedBy As Integer = Nothing
    ''' <summary>
    ''' Row version bytes. This stays Nothing until it is loaded from a row or set by the caller.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing

    ''' <summary>
    ''' Leaves every field at its default, for callers that fill the properties one by one.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal ID As Integer,
        ByVal Name As String,
        ByVal DisplayOrder As Integer,
        ByVal LastUpdated As DateTime,
        ByVal UpdatedBy As Integer,
        ByVal UpdateVer() As Byte)


        Me.m_ID = ID
        Me.m_TypeName = Name
        Me.m_DisplayOrder = DisplayOrder
        Me.m_LastUpdated = LastUpdated
        Me.m_UpdatedBy = UpdatedBy
        Me.m_UpdateVer = UpdateVer
    End Sub

    ''' <summary>
    ''' Reads each column by name with strict casts. A missing column or a DBNull in any of the six
    ''' throws, because none of these conversions accepts null.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        Me.m_ID = CType(Data("ID"), Integer)
        Me.m_TypeName = CStr(Data("Name"))
        Me.m_DisplayOrder = CType(Data("DisplayOrder"), Integer)
        Me.m_LastUpdated = CType(Data("LastUpdated"), DateTime)
        Me.m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
        Me.m_UpdateVer = CType(Data("UpdateVer"), Byte())
    End Sub

#Region "Constructor"

    ''' <summary>
    ''' Returns the UOM_SelectAll result without converting it; any exception is rethrown.
    ''' </summary>
    Public Shared Function SelectAllUOM() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "UOM_SelectAll")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the same procedure as SelectAllUOM but turns each row of the first table into a UOM,
    ''' keeping the procedure's row order. An empty table gives an empty list, not Nothing.
    ''' </summary>
    Public Shared Function SelectAllAsListUOM() As List(Of UOM)
        Dim list As New List(Of UOM)()
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "UOM_SelectAll")
            For Each row As DataRow In ds.Tables(0).Rows
                list.Add(New UOM(row))
            Next
            Return list
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks up a unit by exact name. It returns Nothing when no DataSet, table or row comes back,
    ''' and the first row when several rows match.
    ''' </summary>
    Public Shared Function SelectByName(name As String) As UOM
        Dim parameter(0) As SqlParameter

        parameter(0) = New SqlParameter("@name", SqlDbType.VarChar)
        parameter(0).Direction = ParameterDirection.Input
        parameter(0).Value = name

        Try
            ' The select * result must contain all six columns that the DataRow constructor reads.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from [UOM] where Name=@Name", parameter)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New UOM(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fetches one unit by ID through UOM_Select. The three checks below return Nothing for a
    ''' missing DataSet, table or row instead of throwing.
    ''' </summary>
    Public Shared Function SelectUOM(ByVal ID As Integer) As UOM
        Dim parameter(0) As SqlParameter

        parameter(0) = New SqlParameter("@ID", SqlDbType.Int, 0)
        parameter(0).Direction = ParameterDirection.Input
        parameter(0).Value = ID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "UOM_Select", parameter)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New UOM(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends every field, including the caller's UpdateVer, to UOM_Update. It returns 0 whenever
    ''' the call does not throw, so a failed update shows up only as an exception.
    ''' </summary>
    Public Shared Function UpdateUOM(ByVal ID As Integer,
        ByVal Name As String,
        ByVal DisplayOrder As Integer,
        ByVal LastUpdated As DateTime,
        ByVal UpdatedBy As Integer,
        ByVal UpdateVer() As Byte) As Integer

        Dim parameters(5) As SqlParameter

        parameters(0) = New SqlParameter("@ID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = ID

        parameters(1) = New SqlParameter("@Name", SqlDbType.NVarChar, 100)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = Name

        parameters(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int, 0)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = DisplayOrder

        parameters(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = LastUpdated

        parameters(4) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = UpdatedBy

        ' An 8-byte timestamp parameter, the size of a SQL Server rowversion value.
        parameters(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "UOM_Update", parameters)
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' There is no Try block, so errors from UOM_Delete reach the caller directly.
    ''' </summary>
    Public Shared Sub DeleteUOM(ByVal ID As Integer)
        Dim parameters(0) As SqlParameter

        parameters(0) = New SqlParameter("@ID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = ID

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "UOM_Delete", parameters)
    End Sub

    ''' <summary>
    ''' UpdateVer and ID are ByRef. After the insert they are overwritten with what the procedure
    ''' writes to its InputOutput parameters, which gives the caller the new row's key and version.
    ''' The return value is always 0 on success.
    ''' </summary>
    Public Shared Function InsertUOM(ByVal Name As String,
        ByVal DisplayOrder As Integer,
        ByVal LastUpdated As DateTime,
        ByVal UpdatedBy As Integer,
        ByRef UpdateVer() As Byte,
        ByRef ID As Integer) As Integer

        Dim parameters(7) As SqlParameter

        parameters(0) = New SqlParameter("@Name", SqlDbType.NVarChar, 100)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = Name

        parameters(1) = New SqlParameter("@DisplayOrder", SqlDbType.Int, 0)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = DisplayOrder

        parameters(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = LastUpdated

        parameters(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = UpdatedBy

        parameters(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        parameters(4).Direction = ParameterDirection.InputOutput
        parameters(4).Value = UpdateVer

        parameters(5) = New SqlParameter("@ID", SqlDbType.Int, 0)
        parameters(5).Direction = ParameterDirection.InputOutput
        parameters(5).Value = ID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "UOM_Insert", parameters)
            ' Output values are read only after the call returns; before that the parameters still
            ' hold the values passed in.
            UpdateVer = CType(parameters(4).Value, Byte())
            ' If the procedure leaves @ID as DBNull, this cast throws, and the Catch block
            ' rethrows the exception.
            ID = CType(parameters(5).Value, Integer)
            Return 0
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Changes only the display order of one row through a text UPDATE. The id is sent as BigInt,
    ''' and an id that matches no row updates nothing without raising an error.
    ''' </summary>
    Public Shared Sub UpdateOrd(displayOrder As Integer, id As Long)
        Dim parameters(1) As SqlParameter

        parameters(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = id

        parameters(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = displayOrder

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update [UOM] set displayOrder=@displayOrder where Id=@Id", parameters)
    End Sub
#End Region

#Region "Public Properties"
    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal Value As Integer)
            m_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes m_TypeName, which the constructors fill from the Name column or argument.
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_TypeName
        End Get
        Set(ByVal Value As String)
            m_TypeName = Value
        End Set
    End Property

    Public Property DisplayOrder() As Integer
        Get
            Return m_DisplayOrder
        End Get
        Set(ByVal Value As Integer)
            m_DisplayOrder = Value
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

    ''' <summary>
    ''' Keep this value unchanged between loading a row and passing it to UpdateUOM.
    ''' </summary>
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
