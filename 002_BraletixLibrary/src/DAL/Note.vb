' Maps one row of note data to a Note object and wraps the Note stored procedures for reading,
' inserting, updating and deleting it. Read methods run a procedure through SqlHelper against
' Utils.ConnectionString and convert rows with the DataRow constructor. Write methods send a full
' SqlParameter array and return 0 or -1. Every Catch block here is empty, so a failure reaches the
' caller only as a Nothing result or a -1 code, and no exception details are kept.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Instances only hold values; saving changes means passing each property to UpdateNote or
''' InsertNote.
''' </summary>
Public Class Note

#Region "Constructors"

    ''' <summary>
    ''' Leaves the defaults in place: zero for the ID, priority and user fields, empty strings for
    ''' Title and Details, and DateTime.MinValue for the three dates.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Stores every argument unchecked, including Nothing strings, which the DataRow constructor
    ''' never produces for Title or Details.
    ''' </summary>
    Public Sub New( _
            NoteID As Integer, _
            NoteDate As DateTime, _
            Title As String, _
            Details As String, _
            NotePriorityID As Integer, _
            DateAdded As DateTime, _
            AddedBy As Integer, _
            LastUpdated As DateTime, _
            UpdatedBy As Integer)

        m_NoteID = NoteID
        m_NoteDate = NoteDate
        m_Title = Title
        m_Details = Details
        m_NotePriorityID = NotePriorityID
        m_DateAdded = DateAdded
        m_AddedBy = AddedBy
        m_LastUpdated = LastUpdated
        m_UpdatedBy = UpdatedBy

    End Sub

    ''' <summary>
    ''' NoteID is cast without a DBNull test, so a null key throws InvalidCastException; every other
    ''' column listed must exist but may be null.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)

        m_NoteID = CType(Data("NoteID"), Integer)

        ' A null column leaves the field's default, so a note with no NoteDate reports
        ' DateTime.MinValue and one with no Title reports an empty string.
        If Not (TypeOf Data("NoteDate") Is DBNull) Then _
                Me.m_NoteDate = CType(Data("NoteDate"), DateTime)

        If Not (TypeOf Data("Title") Is DBNull) Then _
                Me.m_Title = CType(Data("Title"), String)

        If Not (TypeOf Data("Details") Is DBNull) Then _
                Me.m_Details = CType(Data("Details"), String)

        If Not (TypeOf Data("NotePriorityID") Is DBNull) Then _
                Me.m_NotePriorityID = CType(Data("NotePriorityID"), Integer)

        If Not (TypeOf Data("DateAdded") Is DBNull) Then _
                Me.m_DateAdded = CType(Data("DateAdded"), DateTime)

        If Not (TypeOf Data("AddedBy") Is DBNull) Then _
                Me.m_AddedBy = CType(Data("AddedBy"), Integer)

        If Not (TypeOf Data("LastUpdated") Is DBNull) Then _
                Me.m_LastUpdated = CType(Data("LastUpdated"), DateTime)

        If Not (TypeOf Data("UpdatedBy") Is DBNull) Then _
                Me.m_UpdatedBy = CType(Data("UpdatedBy"), Integer)

    End Sub

#End Region

#Region "Shared Methods"

    ''' <summary>
    ''' Returns the DataSet from Note_SelectAll, or Nothing on failure; unlike the matching LogCall
    ''' method, the exception is not passed to LogError.
    ''' </summary>
    Public Shared Function SelectAllNote() As DataSet

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Note_SelectAll")
        Catch exception As Exception
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' An empty result gives an empty list, but any failure, including a bad row part-way through,
    ''' gives Nothing and drops the rows already built.
    ''' </summary>
    Public Shared Function SelectAllAsListNote() As List(Of Note)

        Dim result As List(Of Note) = New List(Of Note)

        Try
            Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Note_SelectAll")
            For Each data As DataRow In dataSet.Tables(0).Rows
                result.Add(New Note(data))
            Next
            Return result
        Catch exception As Exception
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the first row of Note_Select as a Note, or Nothing when there is no table, no row,
    ''' or an exception, so the caller cannot tell a missing note from a failed query.
    ''' </summary>
    Public Shared Function SelectNote(NoteID As Integer) As Note

        Dim parameters(0) As SqlParameter

        parameters(0) = New SqlParameter("@NoteID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = NoteID

        Try

            Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Note_Select", parameters)

            ' Checked in this order so that Tables(0) and Rows(0) are only read once they are
            ' known to exist.
            If dataSet Is Nothing Then Return Nothing
            If dataSet.Tables.Count < 1 Then Return Nothing
            If dataSet.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New Note(dataSet.Tables(0).Rows(0))

        Catch exception As Exception
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Sends all nine values, including DateAdded and AddedBy, so a caller changing one field must
    ''' pass the others as read. Returns 0 when Note_Update runs without an exception, whether or
    ''' not a row matched, and -1 otherwise.
    ''' </summary>
    Public Shared Function UpdateNote( _
            NoteID As Integer, _
            NoteDate As DateTime, _
            Title As String, _
            Details As String, _
            NotePriorityID As Integer, _
            DateAdded As DateTime, _
            AddedBy As Integer, _
            LastUpdated As DateTime, _
            UpdatedBy As Integer) As Integer

        Dim parameters(8) As SqlParameter

        parameters(0) = New SqlParameter("@NoteID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = NoteID

        parameters(1) = New SqlParameter("@NoteDate", SqlDbType.DateTime, 8)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = NoteDate

        ' SqlClient trims input strings to the parameter Size, so a Title is cut at 100 characters
        ' and a 300-character Details arrives as its first 255.
        parameters(2) = New SqlParameter("@Title", SqlDbType.NVarChar, 100)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = Title

        parameters(3) = New SqlParameter("@Details", SqlDbType.NVarChar, 255)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = Details

        parameters(4) = New SqlParameter("@NotePriorityID", SqlDbType.Int, 4)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = NotePriorityID

        parameters(5) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = DateAdded

        parameters(6) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = AddedBy

        parameters(7) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        parameters(7).Direction = ParameterDirection.Input
        parameters(7).Value = LastUpdated

        parameters(8) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        parameters(8).Direction = ParameterDirection.Input
        parameters(8).Value = UpdatedBy

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Note_Update", parameters)
            Return 0
        Catch exception As Exception
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Returns 0 if Note_Delete completes without throwing and -1 otherwise; the exception itself
    ''' is not kept.
    ''' </summary>
    Public Shared Function DeleteNote(NoteID As Integer) As Integer

        Dim parameters(0) As SqlParameter

        parameters(0) = New SqlParameter("@NoteID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = NoteID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Note_Delete", parameters)
            Return 0
        Catch exception As Exception
        End Try

        Return -1

    End Function

    Public Shared Function InsertNote( _
            NoteDate As DateTime, _
            Title As String, _
            Details As String, _
            NotePriorityID As Integer, _
            DateAdded As DateTime, _
            AddedBy As Integer, _
            LastUpdated As DateTime, _
            UpdatedBy As Integer, _
            ByRef NoteID As Integer) As Integer

        Dim parameters(8) As SqlParameter

        parameters(0) = New SqlParameter("@NoteDate", SqlDbType.DateTime, 8)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = NoteDate

        parameters(1) = New SqlParameter("@Title", SqlDbType.NVarChar, 100)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = Title

        parameters(2) = New SqlParameter("@Details", SqlDbType.NVarChar, 255)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = Details

        parameters(3) = New SqlParameter("@NotePriorityID", SqlDbType.Int, 4)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = NotePriorityID

        parameters(4) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = DateAdded

        parameters(5) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = AddedBy

        parameters(6) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = LastUpdated

        parameters(7) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
        parameters(7).Direction = ParameterDirection.Input
        parameters(7).Value = UpdatedBy

        ' For a stored procedure, parameters are bound by name, so @NoteID can sit last; its index
        ' 8 must match the read-back below.
        parameters(8) = New SqlParameter("@NoteID", SqlDbType.Int, 4)
        parameters(8).Direction = ParameterDirection.InputOutput
        parameters(8).Value = NoteID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Note_Insert", parameters)
            ' The output value exists only after the command runs; passing NoteID = 0 and having
            ' the procedure set @NoteID to 17 leaves the caller's variable at 17 and returns 0.
            NoteID = CType(parameters(8).Value, Integer)
            Return 0
        Catch exception As Exception
        End Try

        Return -1

    End Function

#End Region

#Region "Properties"

    Private m_NoteID As Integer = 0
    Public Property NoteID As Integer
        Get
            Return m_NoteID
        End Get
        Set(ByVal value As Integer)
            m_NoteID = value
        End Set
    End Property

    Private m_NoteDate As DateTime = Nothing
    Public Property NoteDate As DateTime
        Get
            Return m_NoteDate
        End Get
        Set(ByVal value As DateTime)
            m_NoteDate = value
        End Set
    End Property

    Private m_Title As String = String.Empty
    Public Property Title As String
        Get
            Return m_Title
        End Get
        Set(ByVal value As String)
            m_Title = value
        End Set
    End Property

    Private m_Details As String = String.Empty
    Public Property Details As String
        Get
            Return m_Details
        End Get
        Set(ByVal value As String)
            m_Details = value
        End Set
    End Property

    Private m_NotePriorityID As Integer = 0
    Public Property NotePriorityID As Integer
        Get
            Return m_NotePriorityID
        End Get
        Set(ByVal value As Integer)
            m_NotePriorityID = value
        End Set
    End Property

    Private m_DateAdded As DateTime = Nothing
    Public Property DateAdded As DateTime
        Get
            Return m_DateAdded
        End Get
        Set(ByVal value As DateTime)
            m_DateAdded = value
        End Set
    End Property

    Private m_AddedBy As Integer = 0
    Public Property AddedBy As Integer
        Get
            Return m_AddedBy
        End Get
        Set(ByVal value As Integer)
            m_AddedBy = value
        End Set
    End Property

    Private m_LastUpdated As DateTime = Nothing
    Public Property LastUpdated As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal value As DateTime)
            m_LastUpdated = value
        End Set
    End Property

    Private m_UpdatedBy As Integer = 0
    Public Property UpdatedBy As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal value As Integer)
            m_UpdatedBy = value
        End Set
    End Property

#End Region

End Class
End Namespace
