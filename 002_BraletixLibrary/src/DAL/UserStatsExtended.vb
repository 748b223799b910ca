' Records a usage statistic for a user, a date and a function by calling UserStats_InsertUpdate.
' Database errors are rethrown to the caller.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data


Namespace DAL
Public Class UserStatsExtended

    Public Shared Sub UserStats_InsertUpdate(ByVal UserID As Long, ByVal StatsDate As Date, ByVal FunctionID As enuStatsFunctions)

        Dim parameters(2) As SqlParameter

        ' UserID is a Long but is sent as Int, so a value outside the Int range fails when the
        ' command runs.
        parameters(0) = New SqlParameter("@UserID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = UserID

        parameters(1) = New SqlParameter("@StatsDate", SqlDbType.Date)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = StatsDate

        parameters(2) = New SqlParameter("@FunctionID", SqlDbType.SmallInt)
        parameters(2).Direction = ParameterDirection.Input
        ' The enum is converted to its integer value and sent as SmallInt.
        parameters(2).Value = CInt(FunctionID)

        Try

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "UserStats_InsertUpdate", parameters)
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

End Class
End Namespace
