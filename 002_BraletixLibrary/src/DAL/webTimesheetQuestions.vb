Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class webTimesheetQuestions

    ''' <summary>
    ''' Lists the question types from the first result set.
    ''' </summary>
    Public Shared Function getQuestionTypes() As DataTable
        ' Only @mode is filled, so the mode string alone decides which rows come back.
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "types"

        ' Only the first table of the data set is returned, and any later result sets are dropped.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTimesheetQuestions", params).Tables(0)
    End Function

    ''' <summary>
    ''' Lists all timesheet questions from the first result set.
    ''' </summary>
    Public Shared Function getQuestions() As DataTable
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        ' Same call as getQuestionTypes, differing only in the mode value.
        params(0).Value = "list"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTimesheetQuestions", params).Tables(0)
    End Function
    ''' <summary>
    ''' Sends both the numeric question id and the string rowId, then returns the id column from the
    ''' first row the procedure yields, so a call that returns no row fails at Rows(0) rather than
    ''' returning a value.
    ''' </summary>
    Public Shared Function Save(ByVal rowId As String, ByVal TimesheetQuestionID As Integer, ByVal Question As String, ByVal DisplayOrder As Integer, ByVal Preset As Boolean, ByVal Datatype As String, ByVal IncludeTimes As Boolean, ByVal Options As String) As Integer
        Dim params(8) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = TimesheetQuestionID

        ' A size of -1 maps to nvarchar(max), so long question text is passed in full.
        params(1) = New SqlClient.SqlParameter("@Question", SqlDbType.NVarChar, -1)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Question

        params(2) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DisplayOrder

        params(3) = New SqlClient.SqlParameter("@Preset", SqlDbType.Bit)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Preset


        ' Parameters go to a stored procedure by name, so placing @mode at index 4 rather than
        ' first does not change the call.
        params(4) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = "save"


        params(5) = New SqlClient.SqlParameter("@Datatype", SqlDbType.VarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = Datatype

        params(6) = New SqlClient.SqlParameter("@rowid", SqlDbType.VarChar)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = rowId

        params(7) = New SqlClient.SqlParameter("@IncludeTimes", SqlDbType.Bit)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = IncludeTimes

        ' Options is sent as one varchar string, in whatever format the procedure reads.
        params(8) = New SqlClient.SqlParameter("@Options", SqlDbType.VarChar)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = Options

        ' For example, if the procedure answers with one row whose id is 42, Save returns 42, with
        ' the Object cell converted to Integer on return.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTimesheetQuestions", params).Tables(0).Rows(0)("id")
    End Function

    ''' <summary>
    ''' Deletes one timesheet question through mode delete.
    ''' </summary>
    Public Shared Function Delete(ByVal TimesheetQuestionID As Integer) As Integer
        Dim params(1) As SqlClient.SqlParameter
        params(0) = New SqlClient.SqlParameter("@id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = TimesheetQuestionID

        ' The same procedure deletes when it is given this mode and the question id.
        params(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "delete"


        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "spTimesheetQuestions", params)

    End Function
End Class
End Namespace
