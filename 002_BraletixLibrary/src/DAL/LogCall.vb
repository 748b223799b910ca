' Maps one row of call-log data to an object and wraps the LogCall stored procedures for reading,
' inserting, updating and deleting it. Each read method runs a procedure through SqlHelper against
' Utils.ConnectionString and turns each returned DataRow into a LogCall through the DataRow
' constructor, which is the one place column names are tied to fields. Each write method builds a
' SqlParameter array using the procedure's parameter names and returns 0 on success, or -1 after
' passing the exception to LogError.Write. No state is kept between calls; each shared method
' opens its own command through SqlHelper.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Instances only hold values; nothing here writes an instance's properties back, so changes must
''' go through UpdateLogCall with every value passed explicitly.
''' </summary>
Public Class LogCall

#Region "Constructors"

    ''' <summary>
    ''' Leaves every field at its declared default: zero for the integers, an empty string for the
    ''' text fields, and DateTime.MinValue for the two dates.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies each argument straight into its field with no checks, so unlike the DataRow
    ''' constructor a Nothing string is stored as Nothing rather than the empty-string default.
    ''' </summary>
    Public Sub New( _
            LogCallID As Integer, _
            LogType As String, _
            LogDate As DateTime, _
            LogTime As DateTime, _
            EMSUserID As Integer, _
            ID As Integer, _
            Conversation As String)

        m_LogCallID = LogCallID
        m_LogType = LogType
        m_LogDate = LogDate
        m_LogTime = LogTime
        m_EMSUserID = EMSUserID
        m_ID = ID
        m_Conversation = Conversation

    End Sub

    ''' <summary>
    ''' Every column named below must exist in the row's table, or the DataRow indexer throws
    ''' ArgumentException; only LogCallID is read without a DBNull test, so it must hold a non-null
    ''' integer.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)

        m_LogCallID = CType(Data("LogCallID"), Integer)

        ' A DBNull column skips the assignment and the field keeps its default, so a null LogDate
        ' leaves DateTime.MinValue and a null Conversation leaves an empty string.
        If Not (TypeOf Data("LogType") Is DBNull) Then _
                Me.m_LogType = CType(Data("LogType"), String)

        If Not (TypeOf Data("LogDate") Is DBNull) Then _
                Me.m_LogDate = CType(Data("LogDate"), DateTime)

        If Not (TypeOf Data("LogTime") Is DBNull) Then _
                Me.m_LogTime = CType(Data("LogTime"), DateTime)

        If Not (TypeOf Data("EMSUserID") Is DBNull) Then _
                Me.m_EMSUserID = CType(Data("EMSUserID"), Integer)

        If Not (TypeOf Data("ID") Is DBNull) Then _
                Me.m_ID = CType(Data("ID"), Integer)

        If Not (TypeOf Data("Conversation") Is DBNull) Then _
                Me.m_Conversation = CType(Data("Conversation"), String)

    End Sub

#End Region

#Region "Shared Methods"

    ''' <summary>
    ''' Returns the raw DataSet from LogCall_SelectAll; on any exception the details go to
    ''' LogError.Write and the caller gets Nothing instead of an exception.
    ''' </summary>
    Public Shared Function SelectAllLogCalls() As DataSet

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "LogCall_SelectAll")
        Catch exception As Exception
            LogError.Write(exception.Message & vbCrLf & exception.StackTrace, exception)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Callers must handle two outcomes separately: zero rows from the procedure gives an empty
    ''' list, while a failure in the query or in converting any row gives Nothing and drops the rows
    ''' already converted.
    ''' </summary>
    Public Shared Function SelectAllAsListLogCall() As List(Of LogCall)

        Dim result As List(Of LogCall) = New List(Of LogCall)

        Try
            Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "LogCall_SelectAll")
            For Each data As DataRow In dataSet.Tables(0).Rows
                result.Add(New LogCall(data))
            Next
            Return result
        Catch exception As Exception
            LogError.Write(exception.Message & vbCrLf & exception.StackTrace, exception)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the first row of LogCall_Select as a LogCall, or Nothing when there is no table, no
    ''' row, or the call throws; rows after the first are ignored.
    ''' </summary>
    Public Shared Function SelectLogCall(LogCallID As Integer) As LogCall

        Dim parameters(0) As SqlParameter

        parameters(0) = New SqlParameter("@LogCallID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = LogCallID

        Try

            Dim dataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "LogCall_Select", parameters)

            ' The guards run in this order so that Tables(0) and Rows(0) below are only touched
            ' once they are known to exist.
            If dataSet Is Nothing Then Return Nothing
            If dataSet.Tables.Count < 1 Then Return Nothing
            If dataSet.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New LogCall(dataSet.Tables(0).Rows(0))

        Catch exception As Exception
            LogError.Write(exception.Message & vbCrLf & exception.StackTrace, exception)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' All seven values are sent as given, so the caller supplies the full record, not just changed
    ''' fields. A return of 0 only means nothing threw; the scalar result is discarded, so it does
    ''' not show whether any row matched LogCallID.
    ''' </summary>
    Public Shared Function UpdateLogCall( _
            LogCallID As Integer, _
            LogType As String, _
            LogDate As DateTime, _
            LogTime As DateTime, _
            EMSUserID As Integer, _
            ID As Integer, _
            Conversation As String) As Integer

        Dim parameters(6) As SqlParameter

        parameters(0) = New SqlParameter("@LogCallID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = LogCallID

        ' With Size 30, SqlClient sends only the first 30 characters of a longer input string, so
        ' a 40-character LogType reaches the procedure cut to 30.
        parameters(1) = New SqlParameter("@LogType", SqlDbType.VarChar, 30)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = LogType

        parameters(2) = New SqlParameter("@LogDate", SqlDbType.DateTime, 8)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = LogDate

        parameters(3) = New SqlParameter("@LogTime", SqlDbType.DateTime, 8)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = LogTime

        parameters(4) = New SqlParameter("@EMSUserID", SqlDbType.Int, 4)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = EMSUserID

        parameters(5) = New SqlParameter("@ID", SqlDbType.Int, 4)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = ID

        parameters(6) = New SqlParameter("@Conversation", SqlDbType.Text)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = Conversation

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "LogCall_Update", parameters)
            Return 0
        Catch exception As Exception
            LogError.Write(exception.Message & vbCrLf & exception.StackTrace, exception)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Returns 0 when LogCall_Delete runs without an exception and -1 after logging one; a
    ''' LogCallID that matches no row still gives 0.
    ''' </summary>
    Public Shared Function DeleteLogCall(LogCallID As Integer) As Integer

        Dim parameters(0) As SqlParameter

        parameters(0) = New SqlParameter("@LogCallID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = LogCallID

        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "LogCall_Delete", parameters)
            Return 0
        Catch exception As Exception
            LogError.Write(exception.Message & vbCrLf & exception.StackTrace, exception)
        End Try

        Return -1

    End Function

    Public Shared Function InsertLogCall( _
            ByRef LogCallID As Integer, _
            LogType As String, _
            LogDate As DateTime, _
            LogTime As DateTime, _
            EMSUserID As Integer, _
            ID As Integer, _
            Conversation As String) As Integer

        Dim parameters(6) As SqlParameter

        parameters(0) = New SqlParameter("@LogCallID", SqlDbType.Int, 4)
        parameters(0).Direction = ParameterDirection.InputOutput
        parameters(0).Value = LogCallID

        parameters(1) = New SqlParameter("@LogType", SqlDbType.VarChar, 30)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = LogType

        parameters(2) = New SqlParameter("@LogDate", SqlDbType.DateTime, 8)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = LogDate

        parameters(3) = New SqlParameter("@LogTime", SqlDbType.DateTime, 8)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = LogTime

        parameters(4) = New SqlParameter("@EMSUserID", SqlDbType.Int, 4)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = EMSUserID

        parameters(5) = New SqlParameter("@ID", SqlDbType.Int, 4)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = ID

        parameters(6) = New SqlParameter("@Conversation", SqlDbType.Text)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = Conversation

        Try
            ' Output values are filled only after the command executes, so the read-back must
            ' follow this call; passing 0 and having the procedure set @LogCallID to 42 leaves the
            ' caller's variable at 42 and returns 0.
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "LogCall_Insert", parameters)
            ' Index 0 is where @LogCallID sits in the array; moving that parameter means changing
            ' this index too.
            LogCallID = CType(parameters(0).Value, Integer)
            Return 0
        Catch exception As Exception
            LogError.Write(exception.Message & vbCrLf & exception.StackTrace, exception)
        End Try

        Return -1

    End Function

#End Region

#Region "Properties"

    Private m_LogCallID As Integer = 0
    Public Property LogCallID As Integer
        Get
            Return m_LogCallID
        End Get
        Set(ByVal value As Integer)
            m_LogCallID = value
        End Set
    End Property

    Private m_LogType As String = String.Empty
    Public Property LogType As String
        Get
            Return m_LogType
        End Get
        Set(ByVal value As String)
            m_LogType = value
        End Set
    End Property

    Private m_LogDate As DateTime = Nothing
    Public Property LogDate As DateTime
        Get
            Return m_LogDate
        End Get
        Set(ByVal value As DateTime)
            m_LogDate = value
        End Set
    End Property

    Private m_LogTime As DateTime = Nothing
    Public Property LogTime As DateTime
        Get
            Return m_LogTime
        End Get
        Set(ByVal value As DateTime)
            m_LogTime = value
        End Set
    End Property

    Private m_EMSUserID As Integer = 0
    Public Property EMSUserID As Integer
        Get
            Return m_EMSUserID
        End Get
        Set(ByVal value As Integer)
            m_EMSUserID = value
        End Set
    End Property

    Private m_ID As Integer = 0
    Public Property ID As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal value As Integer)
            m_ID = value
        End Set
    End Property

    Private m_Conversation As String = String.Empty
    Public Property Conversation As String
        Get
            Return m_Conversation
        End Get
        Set(ByVal value As String)
            m_Conversation = value
        End Set
    End Property

#End Region

End Class
End Namespace
