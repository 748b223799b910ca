' Maps rows of the pre-start answers table to objects and wraps its stored procedures for single
' select, full listing, update, delete and insert, all through SqlHelper with the shared
' ConnectionString. Read methods turn each returned DataRow into an instance through the DataRow
' constructor, so that constructor's column names must match what the select procedures return.
' Write methods build named, typed input parameters and return 0 when the call completes and -1
' when any exception is thrown, while reads signal failure with Nothing. Insert hands the new key
' back through its ByRef argument.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Utils


Namespace DAL
Public Class webPreStartAnswers

    Public Property AnswerID As Integer = 0
    Public Property JobID As Integer = 0
    Public Property SupplierContactID As Integer = 0
    Public Property QuestionId As Integer = 0
    ''' <summary>
    ''' Nothing on a Boolean is False, so an unset Answer reads as a no rather than as missing.
    ''' </summary>
    Public Property Answer As Boolean = Nothing
    ''' <summary>
    ''' Nothing on a Date gives Date.MinValue, which lies below the SQL DateTime range that the
    ''' update and insert send, so it must be set before either call.
    ''' </summary>
    Public Property DateSubmitted As Date = Nothing
    ' Constructors
    Public Sub New()
        ' Nothing to do
    End Sub

    Public Sub New(ByVal AnswerID As Integer, ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal QuestionId As Integer, ByVal Answer As Boolean, ByVal DateSubmitted As Date)
        Me.AnswerID = AnswerID
        Me.JobID = JobID
        Me.SupplierContactID = SupplierContactID
        Me.QuestionId = QuestionId
        Me.Answer = Answer
        Me.DateSubmitted = DateSubmitted
    End Sub

    ''' <summary>
    ''' Reads all six columns by name with implicit conversion; every column must exist and be
    ''' non-null, because a DBNull cannot convert to Integer, Boolean or Date and the constructor
    ''' then throws.
    ''' </summary>
    Public Sub New(ByVal Data As DataRow)
        Me.AnswerID = Data.Item("AnswerID")
        Me.JobID = Data.Item("JobID")
        Me.SupplierContactID = Data.Item("SupplierContactID")
        Me.QuestionId = Data.Item("QuestionId")
        Me.Answer = Data.Item("Answer")
        Me.DateSubmitted = Data.Item("DateSubmitted")
    End Sub

    ' Shared Methods
    Public Shared Function SelectAllwebPreStartAnswers() As DataSet
        Try
            ' Any failure, including a connection error, comes back as Nothing rather than an
            ' exception, so callers must check for Nothing before reading Tables.
            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "webPreStartAnswers_SelectAll", Nothing)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function SelectAllAsListwebPreStartAnswers() As List(Of webPreStartAnswers)
        Dim returnValue As New List(Of webPreStartAnswers)
        ' Returns Nothing on any failure and an empty list when the procedure yields no rows, so
        ' the two cases stay distinct; a row with a null column throws inside the loop and turns
        ' the whole result into Nothing.
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "webPreStartAnswers_SelectAll", Nothing)
            For Each row As DataRow In ds.Tables(0).Rows
                returnValue.Add(New webPreStartAnswers(row))
            Next
            Return returnValue
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up one answer by key and returns Nothing when the call fails, no table comes back or
    ''' the table is empty; if several rows come back, only the first is used.
    ''' </summary>
    Public Shared Function SelectwebPreStartAnswers(ByVal AnswerID As Int32) As webPreStartAnswers

        ' create a new SqlParmeter to pass into the query...
        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@AnswerID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = AnswerID

        Try
            Dim result As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "webPreStartAnswers_Select", sqlParams)
            If result Is Nothing Then
                Return Nothing
            Else
                If result.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If result.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    Else
                        Return New webPreStartAnswers(result.Tables(0).Rows(0))
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ' Exceptions are discarded and fall through to this Return Nothing, so a database error
        ' looks the same to the caller as a missing row.
        Return Nothing
    End Function

    ''' <summary>
    ''' Every field is sent in each call, so callers supply the whole record rather than only
    ''' changed values; the result is 0 when the call completes and -1 when it throws.
    ''' </summary>
    Public Shared Function UpdatewebPreStartAnswers(ByVal AnswerID As Integer, ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal QuestionId As Integer, ByVal Answer As Boolean, ByVal DateSubmitted As Date) As Integer

        Dim sqlParams(5) As SqlParameter
        sqlParams(0) = New SqlParameter("@AnswerID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = AnswerID
        sqlParams(1) = New SqlParameter("@JobID", SqlDbType.Int, 4)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = JobID
        sqlParams(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = SupplierContactID
        sqlParams(3) = New SqlParameter("@QuestionId", SqlDbType.Int, 4)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = QuestionId
        sqlParams(4) = New SqlParameter("@Answer", SqlDbType.Bit, 1)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = Answer
        sqlParams(5) = New SqlParameter("@DateSubmitted", SqlDbType.DateTime, 8)
        sqlParams(5).Direction = ParameterDirection.Input
        sqlParams(5).Value = DateSubmitted

        Try
            ' The scalar result is discarded, so a 0 return means only that no exception occurred,
            ' not that a row with this AnswerID was found.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "webPreStartAnswers_Update", sqlParams)
            Return 0
        Catch ex As Exception
        End Try
        Return -1

    End Function

    ''' <summary>
    ''' Follows the same 0 / -1 convention as the update; a key that matches nothing still returns 0
    ''' unless the procedure raises an error.
    ''' </summary>
    Public Shared Function DeletewebPreStartAnswers(ByVal AnswerID As Integer) As Integer

        Dim sqlParams(0) As SqlParameter
        sqlParams(0) = New SqlParameter("@AnswerID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = AnswerID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "webPreStartAnswers_Delete", sqlParams)
            Return 0
        Catch ex As Exception
        End Try
        Return -1

    End Function

    Public Shared Function InsertwebPreStartAnswers(ByVal JobID As Integer, ByVal SupplierContactID As Integer, ByVal QuestionId As Integer, ByVal Answer As Boolean, ByVal DateSubmitted As Date, ByRef AnswerID As Integer) As Integer

        Dim sqlParams(5) As SqlParameter
        sqlParams(0) = New SqlParameter("@JobID", SqlDbType.Int, 4)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = JobID
        sqlParams(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 4)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = SupplierContactID
        sqlParams(2) = New SqlParameter("@QuestionId", SqlDbType.Int, 4)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = QuestionId
        sqlParams(3) = New SqlParameter("@Answer", SqlDbType.Bit, 1)
        sqlParams(3).Direction = ParameterDirection.Input
        sqlParams(3).Value = Answer
        sqlParams(4) = New SqlParameter("@DateSubmitted", SqlDbType.DateTime, 8)
        sqlParams(4).Direction = ParameterDirection.Input
        sqlParams(4).Value = DateSubmitted
        sqlParams(5) = New SqlParameter("@AnswerID", SqlDbType.Int, 4)
        ' InputOutput lets the procedure overwrite @AnswerID with the new key so it can be read
        ' back from sqlParams(5) once the command has run.
        sqlParams(5).Direction = ParameterDirection.InputOutput
        sqlParams(5).Value = AnswerID

        Try
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "webPreStartAnswers_Insert", sqlParams)
            AnswerID = sqlParams(5).Value
            Return 0
        Catch ex As Exception
        End Try
        Return -1

    End Function


End Class
End Namespace
