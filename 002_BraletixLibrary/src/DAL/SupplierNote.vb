' Maps rows of a supplier-notes table to objects and wraps the stored procedures that select,
' insert, update and delete them. The shared methods build SqlParameter arrays and call SqlHelper
' against Utils.ConnectionString. Select methods turn the returned rows into instances through the
' DataRow constructor, while the write methods return a status code. Exceptions inside the Try
' blocks are logged through Errors.LogError.Write and become Nothing or -1 instead of propagating,
' so callers must check return values. UpdateVer holds the row's timestamp bytes: insert hands it
' back with the new ID through ByRef arguments, and update sends it to the procedure.
Imports Braletix.Library.DAL
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class SupplierNote

#Region " Member Variables "
    Private m_SupplierNoteID As Integer = 0
    Private m_SupplierID As Integer = 0
    Private m_Notes As String = ""
    Private m_UpdatedBy As Integer = 0
    Private m_LastUpdated As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Stays Nothing until set by a constructor, the property or an insert, and is sent as an
    ''' 8-byte SqlDbType.Timestamp value.
    ''' </summary>
    Private m_UpdateVer As Byte() = Nothing

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Leaves every field at its declared default: zero IDs, empty notes, DateTime.MinValue and a
    ''' Nothing version.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal SupplierNoteID As Integer, _
            ByVal SupplierID As Integer, _
            ByVal Notes As String, _
            ByVal UpdatedBy As Integer, _
            ByVal LastUpdated As DateTime, _
            ByVal UpdateVer As Byte())

        m_SupplierNoteID = SupplierNoteID
        m_SupplierID = SupplierID
        m_Notes = Notes
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer

    End Sub

    ''' <summary>
    ''' Used by both select methods; the column names must match exactly, and CType on a DBNull
    ''' value throws, so every column in the row must be non-null.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)

        m_SupplierNoteID = CType(Data("SupplierNoteID"), Integer)
        m_SupplierID = CType(Data("SupplierID"), Integer)
        m_Notes = CType(Data("Notes"), String)
        m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
        m_LastUpdated = CType(Data("LastUpdated"), DateTime)
        m_UpdateVer = CType(Data("UpdateVer"), Byte())

    End Sub

#End Region

#Region " Public Properties "

    Public Property SupplierNoteID() As Integer
        Get
            Return m_SupplierNoteID
        End Get
        Set(ByVal Value As Integer)
            m_SupplierNoteID = Value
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

    Public Property Notes() As String
        Get
            Return m_Notes
        End Get
        Set(ByVal Value As String)
            m_Notes = Value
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

    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal Value As DateTime)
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

#Region " Public Shared Methods "

    ''' <summary>
    ''' Returns the raw DataSet, or Nothing on failure, so an empty result (a table with no rows)
    ''' can be told apart from an error.
    ''' </summary>
    Public Shared Function SelectAllSupplierNote() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierNote_SelectAll", Nothing)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty list when the procedure yields no rows and Nothing on failure; one row that
    ''' fails to convert discards the whole list.
    ''' </summary>
    Public Shared Function SelectAllAsListSupplierNote() As List(Of SupplierNote)
        Dim lstAll As New List(Of SupplierNote)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierNote_SelectAll", Nothing)
            ' Assumes at least one result table; if none comes back, the exception is caught and
            ' the method returns Nothing.
            For Each R As DataRow In ds.Tables(0).Rows
                lstAll.Add(New SupplierNote(R))
            Next
            Return lstAll
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only the first row of the first table is used, and not-found and failure both give Nothing,
    ''' so callers cannot tell them apart.
    ''' </summary>
    Public Shared Function SelectSupplierNote(ByVal SupplierNoteID As Integer) As SupplierNote
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SupplierNoteID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierNoteID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierNote_Select", params)
            ' Each guard covers a different empty case: no DataSet, no tables, or a table with no
            ' rows.
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return New SupplierNote(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when the procedure runs without raising an error and -1 otherwise; the scalar
    ''' result is discarded, so whether any row actually changed is not checked here.
    ''' </summary>
    Public Shared Function UpdateSupplierNote(ByVal SupplierNoteID As Integer, _
            ByVal SupplierID As Integer, _
            ByVal Notes As String, _
            ByVal UpdatedBy As Integer, _
            ByVal LastUpdated As DateTime, _
            ByVal UpdateVer As Byte()) As Integer
        Dim params(5) As SqlParameter

        params(0) = New SqlParameter("@SupplierNoteID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierNoteID

        params(1) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = SupplierID

        ' The declared size of 500 limits how much of a longer string SqlClient transmits for this
        ' parameter.
        params(2) = New SqlParameter("@Notes", SqlDbType.NVarChar, 500)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = Notes

        params(3) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = UpdatedBy

        params(4) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = LastUpdated

        ' Timestamp parameters carry the 8-byte row version read earlier, typically from the
        ' DataRow constructor or an insert.
        params(5) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierNote_Update", params)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Same status convention as update: 0 if the delete procedure completes, -1 if it throws, with
    ''' no check that a row existed.
    ''' </summary>
    Public Shared Function DeleteSupplierNote(ByVal SupplierNoteID As Integer) As Integer
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@SupplierNoteID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierNoteID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierNote_Delete", params)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' UpdateVer and SupplierNoteID are both input and output. On success they are overwritten with
    ''' the values the procedure assigns; on failure they keep the caller's values and -1 is
    ''' returned.
    ''' </summary>
    Public Shared Function InsertSupplierNote(ByVal SupplierID As Integer, _
            ByVal Notes As String, _
            ByVal UpdatedBy As Integer, _
            ByVal LastUpdated As DateTime, _
            ByRef UpdateVer As Byte(), _
            ByRef SupplierNoteID As Integer) As Integer
        Dim params(5) As SqlParameter

        params(0) = New SqlParameter("@SupplierID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SupplierID

        params(1) = New SqlParameter("@Notes", SqlDbType.NVarChar, 500)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Notes

        params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = UpdatedBy

        params(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = LastUpdated

        params(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        ' InputOutput lets the procedure write back the timestamp of the inserted row, which
        ' update calls need later.
        params(4).Direction = ParameterDirection.InputOutput
        params(4).Value = UpdateVer

        params(5) = New SqlParameter("@SupplierNoteID", SqlDbType.Int, 0)
        params(5).Direction = ParameterDirection.InputOutput
        params(5).Value = SupplierNoteID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierNote_Insert", params)
            ' The output values are read from the parameter objects only after the call, because
            ' SqlClient fills them when the command completes.
            UpdateVer = CType(params(4).Value, Byte())
            SupplierNoteID = CType(params(5).Value, Integer)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function

#End Region

End Class
End Namespace
