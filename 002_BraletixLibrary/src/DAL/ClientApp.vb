' Static data-access wrappers that call SQL Server stored procedures, plus one inline query,
' through SqlHelper and return DataSets, integers or success flags. Each method builds its own
' SqlParameter array and runs one command against Utils.ConnectionString. No method shares state
' with another, so they can be called in any order. Errors are handled in three ways. Most reads
' log through Errors.LogError and return Nothing or 0. Updates and removals log and return False.
' SubmitJobRequest and the final group of reads rethrow, so the caller gets the exception.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    Partial Public Class ClientApp

        Public Shared Function SubmitJobRequest(ContactID As Integer, RequestJSON As String) As Integer
            ' A VB array bound is the upper index, not the length, so params(2) gives three slots.
            ' The same holds for every params declaration below: params(0) is one slot and
            ' params(1) is two.
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@ContactID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = ContactID

            params(1) = New SqlParameter("@RequestJSON", SqlDbType.NVarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = RequestJSON

            ' This is an output-only parameter. The procedure writes the new id into it, and its
            ' Value can only be read after the command has run.
            params(2) = New SqlParameter("@RequestID", SqlDbType.Int)
            params(2).Direction = ParameterDirection.Output

            Try
                ' The scalar result is discarded. The id comes from params(2), which is why the
                ' check follows the call instead of using its return value.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "web_InsertJobRequest", params)
                ' Example: if the procedure sets @RequestID to 57, the method returns 57. If it
                ' sets 0, control falls through to Return 0.
                If params(2).Value > 0 Then
                    Return CInt(params(2).Value)
                End If
            Catch ex As Exception
                Throw ex
            End Try

            ' Reached when the output id is not positive, so callers get 0 as the not-created
            ' signal.
            Return 0

        End Function

        ''' <summary>
        ''' Returns the rows the procedure selects for a date range and a customer/contact pair. If
        ''' the command fails, it logs the error and returns Nothing.
        ''' </summary>
        Public Shared Function GetJobs(DateFrom As String, DateTo As String, CustomerID As Integer, ContactID As Integer) As DataSet
            Dim params(3) As SqlParameter
            ' The string DateFrom is bound to a DateTime parameter, so it is converted when the
            ' command runs. Text that cannot be read as a date fails there and lands in the Catch
            ' below, giving Nothing. The same applies to DateTo.
            params(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DateFrom

            params(1) = New SqlParameter("@DateTo", SqlDbType.DateTime)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = DateTo

            ' The size argument 0 has no effect on a fixed-width Int parameter; the same applies
            ' to the later Int parameters that pass it.
            params(2) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = CustomerID

            ' The ContactID argument is sent under the name @CustomerContactID, so renaming either
            ' side must keep this mapping.
            params(3) = New SqlParameter("@CustomerContactID", SqlDbType.Int, 0)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = ContactID

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CLI_GetJobsByDate", params)
            Catch ex As Exception
                ' Logs the message and stack trace as one string, with the exception object passed
                ' alongside. The method then falls through to Return Nothing instead of
                ' rethrowing.
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Passes the email and password to the login procedure and returns the DataSet it selects.
        ''' Which rows count as a successful login is decided by the procedure, not here. Nothing is
        ''' returned only when the command itself threw.
        ''' </summary>
        Public Shared Function LoginContact(Email As String, Password As String) As DataSet
            Dim params(1) As SqlParameter
            ' The declared sizes are 255 characters for @Email and 20 for @Password. A longer
            ' value is truncated to the declared size when the parameter is sent.
            params(0) = New SqlParameter("@Email", SqlDbType.NVarChar, 255)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Email

            params(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 20)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = Password

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CLI_LoginContact", params)
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return Nothing

        End Function

        ''' <summary>
        ''' Takes no arguments. Nothing is passed as the parameter array, so the procedure runs
        ''' without parameters and its DataSet is returned, or Nothing after logging.
        ''' </summary>
        Public Shared Function GetNotifications() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CLI_GetNotifications", Nothing)
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Sends an asset's configuration JSON for the given supplier machine and user. It returns
        ''' True once ExecuteNonQuery completes, whatever row count that reports, and False after
        ''' logging any exception.
        ''' </summary>
        Public Shared Function UpdateSupplierAsset(SupplierMachineID As Integer, UserID As Integer, MachineConfigJSON As String) As Boolean
            Dim params(2) As SqlParameter

            params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineID

            params(1) = New SqlParameter("@UserID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = UserID

            ' With no size given, the parameter's length follows the length of the JSON string
            ' supplied.
            params(2) = New SqlParameter("@MachineCOnfigJSON", SqlDbType.NVarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = MachineConfigJSON

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_UpdateSupplierAsset", params)
                Return True
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Same shape as UpdateSupplierAsset, but for an operator's configuration. True only means
        ''' no exception was raised; False means one was logged.
        ''' </summary>
        Public Shared Function UpdateSupplierOperator(SupplierContactID As Integer, UserID As Integer, OperatorConfigJSON As String) As Boolean
            Dim params(2) As SqlParameter

            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            params(1) = New SqlParameter("@UserID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = UserID

            params(2) = New SqlParameter("@OperatorConfigJSON", SqlDbType.NVarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = OperatorConfigJSON

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_UpdateSupplierOperator", params)
                Return True
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Removes a pending asset by its supplier machine id. The affected-row count is not
        ''' examined, so the result is True unless the command throws.
        ''' </summary>
        Public Shared Function RemovePendingSupplierAsset(SupplierMachineID As Integer) As Boolean
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@SupplierMachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineID

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_RemovePendingSupplierAsset", params)
                Return True
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Removes a pending operator record by its verify id, with the same True/False meaning as
        ''' RemovePendingSupplierAsset.
        ''' </summary>
        Public Shared Function RemovePendingSupplierOperator(SupplierOperatorConfigVerifyID As Integer) As Boolean
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@SupplierOperatorConfigVerifyID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierOperatorConfigVerifyID

            Try
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_RemovePendingSupplierOperator", params)
                Return True
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Looks up an asset by a text id of up to 25 characters. It returns the DataSet as
        ''' selected, which may have no rows, or Nothing after logging an error.
        ''' </summary>
        Public Shared Function GetAssetByQRCode(AssetID As String) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@AssetID", SqlDbType.NVarChar, 25)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = AssetID

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetAssetByQRCode", params)
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Runs a machine lookup filtered by machine, customer and booking ids. All three values
        ''' are always sent; how the procedure treats each one is not decided here.
        ''' </summary>
        Public Shared Function SelectAllMachineByMachineIDWithNameAndCost(MachineID As Integer, CustomerID As Integer, BookingID As Integer) As DataSet
            Dim params(2) As SqlParameter

            params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = MachineID

            params(1) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = CustomerID

            params(2) = New SqlParameter("@BookingID", SqlDbType.Int, 0)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = BookingID

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_SelectAll_ByMachineIDWithNameAndCost", params)
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            End Try

            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the attachments DataSet only when it has at least one table with at least one
        ''' row.
        ''' </summary>
        Public Shared Function SelectAllAttachmentsForWeb(MachineID As Integer) As DataSet
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = MachineID

            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetAttachmentsByMachineID", params)
                ' OrElse short-circuits, so Tables(0) is never read when ds is Nothing or has no
                ' tables. Example: a result with one table and zero rows returns Nothing, the same
                ' value an exception produces. Callers therefore cannot tell "no attachments" from
                ' "query failed" by the return value alone.
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fetches an asset configuration by config id and verify id, returning Nothing for an
        ''' empty result just as SelectAllAttachmentsForWeb does.
        ''' </summary>
        Public Shared Function GetAssetConfiguration(SupplierMachineConfigID As Integer, VerifyID As Integer) As DataSet
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierMachineConfigID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierMachineConfigID

            params(1) = New SqlParameter("@VerifyID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = VerifyID

            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_AssetConfiguration", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Operator counterpart of GetAssetConfiguration, keyed by supplier contact id and verify
        ''' id. Empty results and errors both give Nothing.
        ''' </summary>
        Public Shared Function GetOperatorConfiguration(SupplierContactID As Integer, VerifyID As Integer) As DataSet
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            params(1) = New SqlParameter("@VerifyID", SqlDbType.Int, 0)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = VerifyID

            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_OperatorConfiguration", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns the operator profile DataSet, or Nothing when there is no row or the query
        ''' throws.
        ''' </summary>
        Public Shared Function SelectOperatorProfile(SupplierContactID As Integer) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetOperatorProfile", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Reads a single number, taken from the first column of the first row of the first table
        ''' and converted with CInt.
        ''' </summary>
        Public Shared Function SelectOperatorComplianceItemsExpired(SupplierContactID As Integer) As Integer
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetComplianceItemExpiryCountBySupplierContactID", params)
                ' A missing table or row returns 0, so 0 can mean either an empty result or a real
                ' count of zero.
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return 0
                Else
                    ' If that cell holds DBNull or a value CInt cannot convert, CInt throws. The
                    ' Catch then logs the error and the method returns 0.
                    Return CInt(ds.Tables(0).Rows(0)(0))
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                ds = Nothing
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Loads all portfolio types through the SqlHelper overload that takes no parameter array.
        ''' An empty result gives Nothing.
        ''' </summary>
        Public Shared Function SelectPortfolioTypes() As DataSet
            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetPortfolioTypes")
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The Integer argument is sent as a BigInt parameter, and every Integer value fits after
        ''' widening. Returns the attachments for the portfolio item, or Nothing when there are none
        ''' or the query fails.
        ''' </summary>
        Public Shared Function SelectOperatorComplianceAttachments(OperatorPortfolioID As Integer) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = OperatorPortfolioID

            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetOperatorPortfolioAttachmentsByID", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Single portfolio item lookup, using the same BigInt binding and Nothing-on-empty rule as
        ''' SelectOperatorComplianceAttachments.
        ''' </summary>
        Public Shared Function SelectOperatorComplianceItem(OperatorPortfolioID As Integer) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@OperatorPortfolioID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = OperatorPortfolioID

            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetOperatorPortfolioItemByID", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Lists an operator's compliance items by supplier contact id. It returns Nothing when
        ''' there are none or on error.
        ''' </summary>
        Public Shared Function SelectAllOperatorComplianceItems(SupplierContactID As Integer) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetComplianceItemsBySupplierContactID", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Asset-side counterpart of SelectAllOperatorComplianceItems, keyed by the same supplier
        ''' contact id and following the same empty and error rules.
        ''' </summary>
        Public Shared Function SelectAllAssetComplianceItems(SupplierContactID As Integer) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@SupplierContactID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SupplierContactID

            Dim ds As DataSet
            Try
                ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetAssetComplianceItemsBySupplierContactID", params)
                If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                Else
                    Return ds
                End If
            Catch ex As Exception
                Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' From here to the end of the class, nothing is logged and there is no empty-result check.
        ''' Each method returns the DataSet as it comes and rethrows any exception to the caller.
        ''' </summary>
        Public Shared Function SelectAllAssetTypesForWeb() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetMachineForWeb")
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Uses inline SQL text instead of a stored procedure. It selects only TollID and TollName,
        ''' ordered by DisplayOrder ascending.
        ''' </summary>
        Public Shared Function SelectAllTolls() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "SELECT  [TollID],[TollName] FROM [webToll] ORDER BY DisplayOrder ASC")
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns the site addresses linked to a contact id, passed through without an empty
        ''' check.
        ''' </summary>
        Public Shared Function SelectSiteAddressByContactID(ContactID As Integer) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@ContactID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = ContactID

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_SiteAddress_SelectByContactID", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' mode defaults to 1 when omitted and is sent as a SmallInt. A value outside -32768 to
        ''' 32767 fails when the command runs, and that error is rethrown. The procedure decides
        ''' what each mode value selects.
        ''' </summary>
        Public Shared Function SelectSiteAddress(Optional mode As Integer = 1) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@mode", SqlDbType.SmallInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = mode

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_SiteAddress_SelectAll", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns the activity codes for one site address id.
        ''' </summary>
        Public Shared Function SelectSiteActivityCodes(SiteAddressID As Integer) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SiteAddressID

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_SiteAddress_SelectActivityCodes", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Returns the cost codes for one site address id, in the same way as
        ''' SelectSiteActivityCodes.
        ''' </summary>
        Public Shared Function SelectSiteCostCodes(SiteAddressID As Integer) As DataSet
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = SiteAddressID

            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_SiteAddress_SelectCostCodes", params)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Runs a parameterless procedure, passing Nothing as the parameter array, and returns its
        ''' DataSet. Errors go back to the caller.
        ''' </summary>
        Public Shared Function GetListofAllocateUsers() As DataSet
            Try
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetListOfAllocateUsers", Nothing)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

    End Class

End Namespace
