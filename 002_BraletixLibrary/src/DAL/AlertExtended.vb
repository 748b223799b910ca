' Wraps the AlertFunctions stored procedure and two others as shared data-access calls for alerts.
' Each method builds a fresh SqlParameter array, sets a @mode string that picks the branch the
' procedure runs, and hands the array to SqlHelper with the shared ConnectionString. The class
' keeps no state between calls. The only call order it imposes is CreateComplianceAlerts driving
' the four private compliance passes. Methods wrapped in Try log the exception, and the read ones
' also show a DevExpress message box and return Nothing, so callers must check for Nothing;
' methods without Try let exceptions reach the caller.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.DAL
Namespace DAL
    Public Class AlertExtended

        ''' <summary>
        ''' Runs mode "alertypes" and returns only the first result table of the DataSet; any
        ''' further result sets the procedure returns are dropped.
        ''' </summary>
        Public Shared Function getAlertTypes() As DataTable

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "alertypes"

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AlertFunctions", params).Tables(0)

        End Function

        Public Shared Function DeleteAlert(QuoteID As Long) As Integer
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = QuoteID

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "DELETE"

            Return SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "AlertFunctions", params)

        End Function

        ''' <summary>
        ''' Has the same call shape as DeleteAlert, with mode "DELETE_DETAIL". The two are separate
        ''' calls with no shared transaction, so a caller removing both must make each call itself.
        ''' </summary>
        Public Shared Function DeleteAlertDetails(QuoteID As Long) As Integer
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = QuoteID

            params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "DELETE_DETAIL"

            Return SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "AlertFunctions", params)

        End Function

        ''' <summary>
        ''' UserID is an Integer sent in a BigInt parameter, so every Integer value widens without
        ''' loss.
        ''' </summary>
        Public Shared Function MarkAlertComplete(AlertID As Long, UserID As Integer) As Integer
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = AlertID

            params(1) = New SqlParameter("@UserID", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = UserID

            params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = "MARK_COMPLETE"

            Return SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "AlertFunctions", params)

        End Function
        ''' <summary>
        ''' Returns the whole DataSet for mode "ALERT_DETAIL" rather than one table, so the caller
        ''' chooses which tables to read. On failure it logs, shows a modal message box and falls
        ''' through to Return Nothing.
        ''' </summary>
        Public Shared Function GetAlertItems(QuoteID As Long) As DataSet

            Try
                Dim params(1) As SqlParameter

                params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "ALERT_DETAIL"

                params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = QuoteID

                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AlertFunctions", params)

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                DevExpress.XtraEditors.XtraMessageBox.Show("System error loading Alert Users.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Return Nothing

        End Function
        Public Shared Function GetAlertItemsOfUser(userID As Long, Alertype As Integer) As DataSet
            Try
                Dim params(2) As SqlParameter

                params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "SHOW_ALERT_FOR_USER"

                params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = userID

                params(2) = New SqlParameter("@AlertType", SqlDbType.SmallInt)
                params(2).Direction = ParameterDirection.Input
                ' A negative Alertype means no type filter and is sent as DBNull. For example, -1
                ' gives a null @AlertType, while 0 or 3 are passed through unchanged.
                If Alertype >= 0 Then
                    params(2).Value = Alertype
                Else
                    params(2).Value = DBNull.Value
                End If

                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AlertFunctions", params)

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ' The message box blocks until dismissed, and only then does the method return
                ' Nothing.
                DevExpress.XtraEditors.XtraMessageBox.Show("System error loading Alert of Users.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Return Nothing

        End Function

        Public Shared Function sendSMS_Emails(ID As Long, mode As String) As DataTable

            Dim params(1) As SqlParameter

            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = mode

            params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = ID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AlertFunctions", params).Tables(0)

        End Function
        ''' <summary>
        ''' Reads the count from column "sl" in the first row of the first table under mode
        ''' "count_only".
        ''' </summary>
        Public Shared Function CountAlertItemsOfUser(userID As Long) As Integer

            Dim params(2) As SqlParameter

            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "count_only"

            params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = userID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AlertFunctions", params)
            ' An empty first table makes Rows(0) throw, and a DBNull in "sl" makes CInt throw.
            ' Nothing here catches either, so both reach the caller.
            Return CInt(ds.Tables(0).Rows(0)("sl"))

        End Function

        ''' <summary>
        ''' Calls a separate procedure with no parameters and returns its first table, or Nothing
        ''' after logging and showing a message box.
        ''' </summary>
        Public Shared Function GetMaintenaceAlert() As DataTable

            Try

                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ProcShowMaintenaceAlert", Nothing).Tables(0)

            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                DevExpress.XtraEditors.XtraMessageBox.Show("Error Loading Maintenance Alerts", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' There are four passes in a fixed order: operators, suppliers, assets, customers. Each
        ''' pass has its own Try, so a failing pass is logged and skipped and the later
        ''' passes still run. They are separate calls with no shared transaction, so a partial run
        ''' leaves the earlier passes committed.
        ''' </summary>
        Public Shared Sub CreateComplianceAlerts(userID As Integer)

            CreateComplianceAlertOperator(userID)
            CreateComplianceAlertSupplier(userID)
            CreateComplianceAlertAsset(userID)
            CreateComplianceAlertCustomer(userID)

        End Sub

        ''' <summary>
        ''' The mode is "customers". Any exception is logged and then swallowed.
        ''' </summary>
        Private Shared Sub CreateComplianceAlertCustomer(userID As Integer)

            Try
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "customers"

                params(1) = New SqlParameter("@userID", SqlDbType.BigInt)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = userID

                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCreateComplienceAlert", params)
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

        End Sub
        ''' <summary>
        ''' Has the same shape as the customer pass, with mode "operators", and it runs first.
        ''' Errors are only logged, with no message box and no return value, so the caller of
        ''' CreateComplianceAlerts gets no sign that this pass failed.
        ''' </summary>
        Private Shared Sub CreateComplianceAlertOperator(userID As Integer)

            Try
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "operators"

                params(1) = New SqlParameter("@userID", SqlDbType.BigInt)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = userID

                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCreateComplienceAlert", params)
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

        End Sub
        ''' <summary>
        ''' Uses mode "suppliers" and is the second pass. Like the others, its result count from
        ''' ExecuteNonQuery is discarded.
        ''' </summary>
        Private Shared Sub CreateComplianceAlertSupplier(userID As Integer)

            Try
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "suppliers"

                params(1) = New SqlParameter("@userID", SqlDbType.BigInt)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = userID

                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCreateComplienceAlert", params)
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

        End Sub

        ''' <summary>
        ''' Uses mode "assets" and is the third pass. The customers pass runs after it whether or
        ''' not this one succeeds.
        ''' </summary>
        Private Shared Sub CreateComplianceAlertAsset(userID As Integer)

            Try
                Dim params(2) As SqlParameter
                params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = "assets"

                params(1) = New SqlParameter("@userID", SqlDbType.BigInt)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = userID

                SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCreateComplienceAlert", params)
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

        End Sub


    End Class
End Namespace
