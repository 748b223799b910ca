' Shared wrappers around stored procedures for portfolio types, their operator counts, machine
' links and competencies. Most methods call spPortfolioTypeMachineLink and choose the operation
' with the @Mode text, so each mode string must match what that procedure expects. Lists of chosen
' items travel as one SelectedIds string, whose format the procedure defines. Only
' SelectCountOperators catches errors; the other methods let database exceptions reach the caller,
' as well as index errors when a result comes back empty.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL
    Public Class PortfolioTypeExtended
        Public Shared Function SelectAllWithCountOperators() As System.Data.DataTable
            ' Returns only the first result table of the procedure.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "PortfolioType_SelectAllWithCountOperators").Tables(0)
        End Function
        ''' <summary>
        ''' The scalar result is converted implicitly to Integer. A result of -1 means the call
        ''' failed and was logged with its message and stack trace.
        ''' </summary>
        Public Shared Function SelectCountOperators(ByVal portfolioTypeID As Integer) As Integer
            Dim Params(0) As SqlParameter

            Params(0) = New SqlParameter("@PortfolioTypeID", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = portfolioTypeID

            Try

                Return SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure,
                    "PortfolioType_CountOperators", Params)

            Catch ex As Exception
                LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
                Return -1
            End Try

        End Function
        
        ''' <summary>
        ''' Mode "machines" selects the machine links for the given portfolio type, and the Long ID
        ''' is sent as a SQL int.
        ''' </summary>
        Public Shared Function getMachineLinks(portfolioTypeID As Long) As System.Data.DataTable

            Dim Params(1) As SqlParameter

            Params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = portfolioTypeID

            Params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "machines"

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolioTypeMachineLink", Params).Tables(0)
        End function

        ''' <summary>
        ''' Uses the same procedure as getMachineLinks but with mode "Competencies", and returns its
        ''' first result table.
        ''' </summary>
        Public Shared Function getCompetencies(portfolioTypeID As Long) As System.Data.DataTable

            Dim Params(1) As SqlParameter

            Params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = portfolioTypeID

            Params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "Competencies"

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolioTypeMachineLink", Params).Tables(0)
        End function
        ''' <summary>
        ''' Sends the portfolio type and the selected IDs with mode "beforeSaveCompetencies".
        ''' Nothing is returned, so any effect happens only in the database.
        ''' </summary>
        Public Shared Sub beforeSaveCompetencies(portfolioTypeID as Long, SelectedIds As String)

        
            Dim Params(2) As SqlParameter

            Params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = portfolioTypeID


            Params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "beforeSaveCompetencies"

            Params(2) = New SqlParameter("@SelectedIds", SqlDbType.VarChar)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = SelectedIds

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolioTypeMachineLink", Params)
    
        End Sub
        ''' <summary>
        ''' Mode "save_machines" sends the selected machine IDs for the type. UpdateLinked is passed
        ''' as a SQL bit, and the procedure decides what it controls.
        ''' </summary>
        Public Shared Sub saveMachineLinks(portfolioTypeID As Long, SelectedIds As String, UpdateLinked As Boolean)

            Dim Params(3) As SqlParameter

            Params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = portfolioTypeID

            Params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = "save_machines"

            Params(2) = New SqlParameter("@SelectedIds", SqlDbType.VarChar)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = SelectedIds

            Params(3) = New SqlParameter("@UpdateLinked", SqlDbType.Bit)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = UpdateLinked

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolioTypeMachineLink", Params)
    
        End Sub

        ''' <summary>
        ''' Calls save_PortfolioTypeCompetencies with the competency Id as BigInt, along with its
        ''' portfolio type, code and name. It returns the id column from the first row of the first
        ''' result and throws if the procedure returns no row.
        ''' </summary>
        Public Shared Function savePortfolioTypeCompetencies(portfolioTypeID as Long, Id as Long, Code As String, Name As string) As Long


            Dim Params(3) As SqlParameter

            Params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = Id


            Params(1) = New SqlParameter("@portfolioTypeID", SqlDbType.Int)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = portfolioTypeID

            Params(2) = New SqlParameter("@Code", SqlDbType.VarChar)
            Params(2).Direction = ParameterDirection.Input
            Params(2).Value = Code

            Params(3) = New SqlParameter("@Name", SqlDbType.VarChar)
            Params(3).Direction = ParameterDirection.Input
            Params(3).Value = Name

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_PortfolioTypeCompetencies", Params)
   
            Return CLng(ds.Tables(0).Rows(0)("id"))

        End Function
        ''' <summary>
        ''' Mode "can_delete" takes only the selected IDs, with no portfolio type, and returns the
        ''' candelete column of the first row as text; a NULL there becomes "".
        ''' </summary>
        Public Shared Function canDelete(SelectedIds As String) As String


             Dim Params(1) As SqlParameter

            Params(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            Params(0).Direction = ParameterDirection.Input
            Params(0).Value = "can_delete"

            Params(1) = New SqlParameter("@SelectedIds", SqlDbType.VarChar)
            Params(1).Direction = ParameterDirection.Input
            Params(1).Value = SelectedIds

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spPortfolioTypeMachineLink", Params).Tables(0).Rows(0)("candelete").tostring
        End Function

    End Class
End Namespace
