' Handles data access for questionnaires, their questions, templates and submitted answers,
' sending every request to the single procedure spQuestionnaires with an @mode string that picks
' the action. Reads return either the first result table or its first row, and plain writes use
' ExecuteNonQuery. The two save methods read an id back from the first returned row: saveHeader
' through its ByRef argument and SaveQuestion as its return value. Nothing is cached or shared
' between calls beyond the connection string from Utils.
Imports Braletix.Library.DAL
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL

Public Class Questionnaires

#Region "Methods"


    ''' <summary>
    ''' Sends only the types mode with no filter and returns the first result table as is.
    ''' </summary>
    Public Shared Function getQuestionTypes() As DataTable

        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "types"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params).Tables(0)

    End Function

    ''' <summary>
    ''' Reads the hasTemplate column of the first returned row and converts it to Boolean. An empty
    ''' result throws at Rows(0), and a DBNull value fails the CType conversion, so this gives an
    ''' answer only when the procedure returns a row with a non-null value.
    ''' </summary>
    Public Shared Function hasTemplate(ByVal Id As Long) As Boolean
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "hasTemplate"

        params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Id

        Return CType(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params).Tables(0).Rows(0).Item("hasTemplate"), Boolean)

    End Function

    ''' <summary>
    ''' Returns the table itself rather than a row. A lookup with no matches therefore comes back as
    ''' a table with zero rows, not Nothing, provided the procedure returns a result set.
    ''' </summary>
    Public Shared Function getQuestions(ByVal Id As Long) As DataTable
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "questions"

        params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Id

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params).Tables(0)
    End Function

    ''' <summary>
    ''' Takes displayOrder first and id second, the reverse of the parameter array built below.
    ''' Because both are whole numbers, callers must keep this order or the wrong value reaches each
    ''' parameter.
    ''' </summary>
    Public Shared Sub UpdateOrd(ByVal displayOrder As Integer, ByVal id As Long)
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlParameter("@displayOrder", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = displayOrder

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "change_ord"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params)
    End Sub

    ''' <summary>
    ''' Sends both dates as DateTime values in search mode. Whether the bounds are inclusive is
    ''' decided by the procedure, and this method returns the first result table without further
    ''' filtering.
    ''' </summary>
    Public Shared Function searchBooking(ByVal fromDate As DateTime, ByVal toDate As DateTime) As DataTable
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "search"

        params(1) = New SqlParameter("@fromDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = fromDate

        params(2) = New SqlParameter("@toDate", SqlDbType.DateTime)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = toDate

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params).Tables(0)
    End Function

    ''' <summary>
    ''' Id is an Integer here but goes out as BigInt, and the SubmissionAnswer mode's rows come back
    ''' as the first result table.
    ''' </summary>
    Public Shared Function viewAnswers(ByVal Id As Integer) As DataTable
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "SubmissionAnswer"

        params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Id

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params).Tables(0)
    End Function

    ''' <summary>
    ''' Sends only the list mode and returns the first result table with no filtering.
    ''' </summary>
    Public Shared Function getList() As DataTable
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "list"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first row of the first table, or Nothing when no row matches, the same shape as
    ''' getbyId. Callers must check for Nothing before reading columns.
    ''' </summary>
    Public Shared Function getTemplate(ByVal ID As Integer) As DataRow
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "get_template"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing instead of throwing when byid mode finds no row.
    ''' </summary>
    Public Shared Function getbyId(ByVal ID As Integer) As DataRow
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "byid"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Sends the id in translate mode and returns all resulting rows as the first table.
    ''' </summary>
    Public Shared Function translate(ByVal ID As Integer) As DataTable
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ID

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "translate"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params).Tables(0)

    End Function

    Public Shared Sub saveTemplate(ByVal TemplateContent As Byte(), ByVal TemplateName As String, ByVal Id As Integer)
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@TemplateContent", SqlDbType.VarBinary)
        params(0).Direction = ParameterDirection.Input
        ' A parameter whose Value is Nothing counts as not supplied in SqlClient, so a missing
        ' file is sent explicitly as DBNull to arrive as NULL.
        If TemplateContent Is Nothing Then
            params(0).Value = DBNull.Value
        Else
            params(0).Value = TemplateContent
        End If

        params(1) = New SqlParameter("@TemplateName", SqlDbType.NVarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = TemplateName

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "save_template"

        params(3) = New SqlParameter("@Id", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Id

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params)
    End Sub

    ''' <summary>
    ''' Deletes by id, sent as a 4-byte Int in delete_question mode. No result or row count is read,
    ''' so an id that matches nothing raises no error here.
    ''' </summary>
    Public Shared Sub DeleteQuestion(ByVal Id As Integer)
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete_question"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params)
    End Sub

    ''' <summary>
    ''' Saves a name and display order in save mode. Id is ByRef and is overwritten with the id
    ''' column of the first returned row, so the caller reads the stored id from the same variable
    ''' afterward. The method returns True whenever it finishes, and an empty result surfaces as an
    ''' exception at Rows(0).
    ''' </summary>
    Public Shared Function saveHeader(ByRef Id As Long, ByVal Name As String, ByVal DisplayOrder As Integer) As Boolean
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@Name", SqlDbType.NVarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Name

        params(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DisplayOrder

        params(3) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = "save"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params)

        Id = CType(ds.Tables(0).Rows(0).Item("id"), Long)

        Return True
    End Function

    ''' <summary>
    ''' Saves one question, sending both an Integer Id and a string rowId along with the owning
    ''' QuestionnaireID. The result is the id column of the first returned row converted to Integer.
    ''' If that column held a value above 2147483647, the conversion would throw an
    ''' OverflowException.
    ''' </summary>
    Public Shared Function SaveQuestion(ByVal QuestionnaireID As Long, ByVal rowId As String, ByVal Id As Integer, ByVal Question As String, ByVal DisplayOrder As Integer, ByVal Preset As Boolean, ByVal Datatype As String, ByVal Options As String) As Integer
        Dim params(8) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        ' Size -1 makes this nvarchar(max), so long question text is not cut to a fixed length.
        params(1) = New SqlParameter("@Question", SqlDbType.NVarChar, -1)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Question

        params(2) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DisplayOrder

        params(3) = New SqlParameter("@Preset", SqlDbType.Bit)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Preset

        params(4) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = "save_question"

        params(5) = New SqlParameter("@Datatype", SqlDbType.VarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = Datatype

        params(6) = New SqlParameter("@rowid", SqlDbType.VarChar)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = rowId

        params(7) = New SqlParameter("@QuestionnaireID", SqlDbType.BigInt)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = QuestionnaireID

        params(8) = New SqlParameter("@Options", SqlDbType.VarChar)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = Options

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params)

        Return CType(ds.Tables(0).Rows(0).Item("id"), Integer)
    End Function

    ''' <summary>
    ''' Removes the record in delete mode and returns True once the call completes. A database error
    ''' propagates as an exception instead.
    ''' </summary>
    Public Shared Function delete(ByVal id As Long) As Boolean

        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spQuestionnaires", params)

        Return True

    End Function


#End Region


End Class

End Namespace
