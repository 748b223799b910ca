' Maps checklist question rows to objects and wraps the ChecklistQuestion_* stored procedures that
' list, fetch, insert, update and delete them. Reads return either the raw DataSet or objects
' built by the DataRow constructor. Writes take each column as an explicit argument rather than an
' instance. The UpdateVer bytes read from a row, or returned by InsertChecklistQuestion, are sent
' back with each update and delete. Every shared method catches its exception, logs it through
' Errors.LogError.Write and reports failure as Nothing or -1 instead of throwing.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class ChecklistQuestion

    Private m_ChecklistQuestionID As Integer = 0
    Private m_Question As String = ""
    Private m_UpdatedBy As Integer = 0
    Private m_LastUpdated As Date = Nothing
    ''' <summary>
    ''' Row version bytes carried as an 8-byte Timestamp. Stays Nothing until loaded from a row or
    ''' filled by an insert.
    ''' </summary>
    Private m_UpdateVer() As Byte = Nothing


    Public Sub New()

    End Sub


    Public Sub New(ByVal ChecklistQuestionID As Integer, ByVal Question As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte)
        m_ChecklistQuestionID = ChecklistQuestionID
        m_Question = Question
        m_UpdatedBy = UpdatedBy
        m_LastUpdated = LastUpdated
        m_UpdateVer = UpdateVer
    End Sub


    ''' <summary>
    ''' Each column is cast directly, so a DBNull in any column throws InvalidCastException and a
    ''' missing column throws ArgumentException. The field defaults are never used as a fallback.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        m_ChecklistQuestionID = CType(Data("ChecklistQuestionID"), Integer)
        m_Question = CType(Data("Question"), String)
        m_UpdatedBy = CType(Data("UpdatedBy"), Integer)
        m_LastUpdated = CType(Data("LastUpdated"), Date)
        m_UpdateVer = CType(Data("UpdateVer"), Byte())
    End Sub


    ''' <summary>
    ''' Returns Nothing on any failure, so callers must check for it before reading Tables.
    ''' </summary>
    Public Shared Function SelectAllChecklistQuestion() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ChecklistQuestion_SelectAll", Nothing)
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' An empty result gives an empty list. Any failure gives Nothing, including a result with no
    ''' tables or a row the constructor cannot cast, so the two outcomes can be told apart.
    ''' </summary>
    Public Shared Function SelectAllAsListChecklistQuestion() As List(Of ChecklistQuestion)
        Dim ChecklistQuestionList As New List(Of ChecklistQuestion)
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ChecklistQuestion_SelectAll", Nothing)

            For Each row As DataRow In ds.Tables(0).Rows
                ChecklistQuestionList.Add(New ChecklistQuestion(row))
            Next

            Return ChecklistQuestionList
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function


    Public Shared Function SelectChecklistQuestion(ByVal ChecklistQuestionID As Integer) As ChecklistQuestion
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@ChecklistQuestionID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ChecklistQuestionID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ChecklistQuestion_Select", params)

            ' These three guards turn a missing DataSet, a missing result table or no matching row
            ' into Nothing, the same value a logged exception returns. Only the first row is used.
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New ChecklistQuestion(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns 0 whenever the procedure runs without raising an error, even if no row changed, and
    ''' -1 after logging an exception. The scalar result is ignored.
    ''' </summary>
    Public Shared Function UpdateChecklistQuestion(ByVal ChecklistQuestionID As Integer, ByVal Question As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByVal UpdateVer() As Byte) As Integer
        Dim params(4) As SqlParameter
        params(0) = New SqlParameter("@ChecklistQuestionID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ChecklistQuestionID
        ' 1073741823 is 2^30 - 1, the largest ntext length in characters.
        params(1) = New SqlParameter("@Question", SqlDbType.NText, 1073741823)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Question
        params(2) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = UpdatedBy
        params(3) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = LastUpdated
        ' UpdateVer goes in as input only. Its value after the update is not read back, so an
        ' instance the caller holds keeps the old bytes.
        params(4) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "ChecklistQuestion_Update", params)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Same 0 / -1 contract as UpdateChecklistQuestion. It takes the ID together with the UpdateVer
    ''' bytes read earlier.
    ''' </summary>
    Public Shared Function DeleteChecklistQuestion(ByVal ChecklistQuestionID As Integer, ByVal UpdateVer() As Byte) As Integer
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@ChecklistQuestionID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ChecklistQuestionID
        params(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UpdateVer

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "ChecklistQuestion_Delete", params)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' The last two arguments are ByRef. Their incoming values are sent as InputOutput parameters,
    ''' and after the call they are overwritten with what the procedure sets. This gives the caller
    ''' the new ID and version to use in later updates and deletes.
    ''' </summary>
    Public Shared Function InsertChecklistQuestion(ByVal Question As String, ByVal UpdatedBy As Integer, ByVal LastUpdated As Date, ByRef UpdateVer() As Byte, ByRef ChecklistQuestionID As Integer) As Integer
        Dim params(4) As SqlParameter
        params(0) = New SqlParameter("@Question", SqlDbType.NText, 1073741823)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Question
        params(1) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = UpdatedBy
        params(2) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = LastUpdated
        params(3) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        params(3).Direction = ParameterDirection.InputOutput
        params(3).Value = UpdateVer
        params(4) = New SqlParameter("@ChecklistQuestionID", SqlDbType.Int, 0)
        params(4).Direction = ParameterDirection.InputOutput
        params(4).Value = ChecklistQuestionID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "ChecklistQuestion_Insert", params)
            ' UpdateVer is written before the ID is converted. If CInt then fails on a DBNull, the
            ' caller's UpdateVer has already changed even though -1 is returned.
            UpdateVer = CType(params(3).Value, Byte())
            ChecklistQuestionID = CInt(params(4).Value)
            Return 0
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Return -1
        End Try
    End Function


    Public Property ChecklistQuestionID() As Integer
        Get
            Return m_ChecklistQuestionID
        End Get
        Set(ByVal Value As Integer)
            m_ChecklistQuestionID = Value
        End Set
    End Property

    Public Property Question() As String
        Get
            Return m_Question
        End Get
        Set(ByVal Value As String)
            m_Question = Value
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

    ''' <summary>
    ''' Holds the bytes that UpdateChecklistQuestion and DeleteChecklistQuestion expect as their
    ''' UpdateVer argument.
    ''' </summary>
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal Value() As Byte)
            m_UpdateVer = Value
        End Set
    End Property
End Class
End Namespace
