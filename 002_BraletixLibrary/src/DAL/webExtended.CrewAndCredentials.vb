Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Partial Public Class webExtended

#Region "Read"

    ''' <summary>
    ''' Looks up one customer contact by ID. Like most read methods here, it returns the whole
    ''' DataSet only when the first table has at least one row. It returns Nothing when nothing
    ''' matches and also when the query throws, so callers cannot tell an empty result from a
    ''' failure.
    ''' </summary>
    Public Shared Function GetCustomerContactByID(ByVal CustomerContactID As Integer) As DataSet
        Dim ParamArr(0) As SqlParameter
        ParamArr(0) = New SqlParameter("@CustomerContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = CustomerContactID
        Try
            ' SqlHelper from the Data Access Application Block opens a connection from
            ' Utils.ConnectionString, runs the stored procedure with the given parameters and
            ' fills a new DataSet with every result set it returns.
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "cp_GetCustomerContactByID", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            ' Only table 0 is checked. Any further result sets are passed back untouched, even if
            ' they are empty.
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            ' The exception is logged and swallowed. Control falls through to the Return Nothing
            ' below, so a failed query looks the same to the caller as no rows.
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes a customer contact ID as its only input and follows the same pattern: the DataSet when
    ''' table 0 has rows, otherwise Nothing.
    ''' </summary>
    Public Shared Function GetContacts(ByVal CustomerContactID As Integer) As DataSet
        Dim ParamArr(0) As SqlParameter
        ParamArr(0) = New SqlParameter("@CustomerContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = CustomerContactID
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "cp_GetContacts", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' A successful match is signalled by a non-empty first table. No row, or any exception, gives
    ''' Nothing, which callers should treat as a failed login.
    ''' </summary>
    Public Shared Function ValidateSupplierCredentials(ByVal Username As String, ByVal Password As String) As DataSet
        Dim ParamArr(1) As SqlParameter
        ' The two parameters have different size limits. Because SqlClient sends at most Size
        ' characters for a variable-length input, a longer username is cut to 50 characters and a
        ' longer password to 20 before the procedure compares them.
        ParamArr(0) = New SqlParameter("@Username", SqlDbType.NVarChar, 50)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = Username
        ParamArr(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 20)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = Password
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Supplier_ValidateCredentials", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Fetches payments for one contact between two dates, using the same
    ''' empty-or-error-gives-Nothing convention.
    ''' </summary>
    Public Shared Function GetSupplierPayments(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As DataSet
        Dim ParamArr(2) As SqlParameter
        ParamArr(0) = New SqlParameter("@ContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = ContactID
        ' These parameters use SqlDbType.Date, so only the calendar day of DateFrom and DateTo
        ' reaches the procedure. Any time of day is dropped, which differs from the DateTime
        ' parameters used by the job and timesheet queries below.
        ParamArr(1) = New SqlParameter("@DateFrom", SqlDbType.Date)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = DateFrom
        ParamArr(2) = New SqlParameter("@DateTo", SqlDbType.Date)
        ParamArr(2).Direction = ParameterDirection.Input
        ParamArr(2).Value = DateTo
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetSupplierPayments", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads dashboard values for one contact. The procedure may return several tables, but only
    ''' the first must have rows for the DataSet to be returned.
    ''' </summary>
    Public Shared Function GetSupplierDashboard(ByVal ContactID As Integer) As DataSet
        Dim ParamArr(0) As SqlParameter
        ParamArr(0) = New SqlParameter("@ContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = ContactID
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetSupplierDashboardValues", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads dashboard values for a customer contact, following the same shape as
    ''' GetSupplierDashboard but calling its own procedure.
    ''' </summary>
    Public Shared Function GetCustomerDashboard(ByVal ContactID As Integer) As DataSet
        Dim ParamArr(0) As SqlParameter
        ParamArr(0) = New SqlParameter("@ContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = ContactID
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetCustomerDashboardValues", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Lists assets for a contact. An empty list comes back as Nothing rather than as an empty
    ''' table, so callers must check for Nothing before binding.
    ''' </summary>
    Public Shared Function GetSupplierAssets(ByVal ContactID As Integer) As DataSet
        Dim ParamArr(0) As SqlParameter
        ParamArr(0) = New SqlParameter("@ContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = ContactID
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetSupplierAssets", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Lists pending assets for a contact. It returns Nothing both for an empty result and for a
    ''' logged exception.
    ''' </summary>
    Public Shared Function GetSupplierAssetsPending(ByVal ContactID As Integer) As DataSet
        Dim ParamArr(0) As SqlParameter
        ParamArr(0) = New SqlParameter("@ContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = ContactID
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetSupplierAssetsPending", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Unlike the methods above, this group (operators, pending operators, makes, models) rethrows
    ''' after logging. Callers therefore see Nothing only for an empty result and must handle
    ''' exceptions themselves.
    ''' </summary>
    Public Shared Function GetSupplierOperators(ByVal ContactID As Integer) As DataSet
        Dim ParamArr(1) As SqlParameter
        ' Size 0 has no effect on a fixed-length Int parameter. It is given only because this
        ' SqlParameter overload takes a size.
        ParamArr(0) = New SqlParameter("@ContactID", SqlDbType.Int, 0)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = ContactID
        ' @viewAll is always sent as 0 (false). This method offers no way to ask the procedure for
        ' the wider listing.
        ParamArr(1) = New SqlParameter("@viewAll", SqlDbType.Bit, 0)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = 0
        Dim ds As DataSet = New System.Data.DataSet
        Try
            ' The DataSet created above is replaced by the one SqlHelper returns.
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetOperatorsByContactID", ParamArr)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds

        Catch ex As Exception
            ' This overload of LogError.Write is given the message and stack trace as text
            ' together with the exception itself.
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists pending operators for one contact, with the same log-and-rethrow handling as
    ''' GetSupplierOperators.
    ''' </summary>
    Public Shared Function GetSupplierOperatorsPending(ByVal ContactID As Integer) As DataSet
        Dim ParamArr(0) As SqlParameter
        ParamArr(0) = New SqlParameter("@ContactID", SqlDbType.Int, 0)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = ContactID
        Dim ds As DataSet = New System.Data.DataSet
        Try
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetSupplierOperatorsPending", ParamArr)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Loads the full list of makes. It takes no input, so the result depends only on what the
    ''' procedure returns.
    ''' </summary>
    Public Shared Function GetMakes() As DataSet
        Dim ds As DataSet = New System.Data.DataSet
        Try
            ' Nothing is passed as the parameter array, so the command is run without parameters.
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetMakes", Nothing)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Loads the models for one make ID. This is typically fed from a row of GetMakes, but no such
    ''' order is enforced here.
    ''' </summary>
    Public Shared Function GetModels(ByVal MakeID As Integer) As DataSet
        Dim ParamArr(0) As SqlParameter
        ParamArr(0) = New SqlParameter("@MakeID", SqlDbType.Int, 0)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = MakeID
        Dim ds As DataSet = New System.Data.DataSet
        Try
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetModels", ParamArr)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds

        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Throw ex
        End Try
    End Function

    Public Shared Function GetJobsByContactIDAndDate(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As DataSet
        Dim ParamArr(2) As SqlParameter
        ParamArr(0) = New SqlParameter("@CustomerContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = ContactID
        ' DateTime keeps the time of day. A DateTo of midnight therefore ends at the very start of
        ' that day unless the procedure widens the range.
        ParamArr(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = DateFrom
        ParamArr(2) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        ParamArr(2).Direction = ParameterDirection.Input
        ParamArr(2).Value = DateTo
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetByContactIDAndDateRange", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' This is the supplier-side counterpart of GetJobsByContactIDAndDate. It uses the same date
    ''' handling and the same swallow-and-return-Nothing behaviour on errors.
    ''' </summary>
    Public Shared Function GetJobsBySupplierIDAndDate(ByVal ContactID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As DataSet
        Dim ParamArr(2) As SqlParameter
        ParamArr(0) = New SqlParameter("@ContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = ContactID
        ParamArr(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = DateFrom
        ParamArr(2) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        ParamArr(2).Direction = ParameterDirection.Input
        ParamArr(2).Value = DateTo
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetBySupplierIDAndDateRange", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads one operator's timesheet for a date range. It returns Nothing for no rows or any
    ''' logged error.
    ''' </summary>
    Public Shared Function GetTimesheetByOperator(ByVal OperatorID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As DataSet
        Dim ParamArr(2) As SqlParameter
        ' The parameters are added in a different order from the method's arguments. This is
        ' harmless because a stored-procedure command binds parameters by name, not by position.
        ParamArr(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = DateFrom
        ParamArr(1) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = DateTo
        ParamArr(2) = New SqlParameter("@OperatorID", SqlDbType.Int)
        ParamArr(2).Direction = ParameterDirection.Input
        ParamArr(2).Value = OperatorID
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetTimesheetByOperator", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the crew listing for a booking, filtered by a numeric Type whose meaning is set by the
    ''' procedure.
    ''' </summary>
    Public Shared Function GetCrewListing(ByVal BookingID As Integer, Type As Integer) As DataSet
        Dim ParamArr(1) As SqlParameter
        ParamArr(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = BookingID
        ' Type is declared Integer but sent as SmallInt, so it must lie between -32768 and 32767.
        ' A value outside that range fails when the command runs, is logged, and ends in Nothing.
        ParamArr(1) = New SqlParameter("@Type", SqlDbType.SmallInt)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = Type
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "AH_GetCrewListing", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function
#End Region

#Region "Write"
    ''' <summary>
    ''' Allocates crew of the given Type to a booking for a supplier contact. It returns True when
    ''' the procedure completes and False when it throws.
    ''' </summary>
    Public Shared Function AllocateCrew(ByVal BookingID As Integer, Type As Integer, SupplierContactID As Integer) As Boolean
        Dim ParamArr(2) As SqlParameter
        ParamArr(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = BookingID
        ParamArr(1) = New SqlParameter("@Type", SqlDbType.SmallInt)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = Type
        ParamArr(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        ParamArr(2).Direction = ParameterDirection.Input
        ParamArr(2).Value = SupplierContactID
        Try
            ' The row count from ExecuteNonQuery is ignored. True means only that no exception
            ' occurred, not that any row was changed.
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "AH_AllocateCrew", ParamArr)
            Return True
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Has the same parameters and True/False contract as AllocateCrew but calls a different
    ''' procedure. The same SmallInt limit applies to Type.
    ''' </summary>
    Public Shared Function AllocateOtherWorker(ByVal BookingID As Integer, Type As Integer, SupplierContactID As Integer) As Boolean
        Dim ParamArr(2) As SqlParameter
        ParamArr(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = BookingID
        ParamArr(1) = New SqlParameter("@Type", SqlDbType.SmallInt)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = Type
        ParamArr(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        ParamArr(2).Direction = ParameterDirection.Input
        ParamArr(2).Value = SupplierContactID

        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "AH_AllocateOtherWorker", ParamArr)
            Return True
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Checks operator credentials and returns the DataSet when the first table has a row,
    ''' otherwise Nothing. It sits in the Write region but performs only a read.
    ''' </summary>
    Public Shared Function ValidateOperatorCredentials(ByVal Username As String, ByVal Password As String) As DataSet
        Dim ParamArr(1) As SqlParameter
        ' Both values are limited to 10 characters here. This is tighter than the 50 and 20 used
        ' by ValidateSupplierCredentials, so longer input is cut to 10 characters before
        ' comparison.
        ParamArr(0) = New SqlParameter("@Username", SqlDbType.NVarChar, 10)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = Username
        ParamArr(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 10)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = Password
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SupplierContact_ValidateCredentials", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Does the same check as ValidateOperatorCredentials, with the same 10-character limits, but
    ''' against a separate procedure. Changing one does not affect the other.
    ''' </summary>
    Public Shared Function ValidateOperatorCredentialsPortal(ByVal Username As String, ByVal Password As String) As DataSet
        Dim ParamArr(1) As SqlParameter
        ParamArr(0) = New SqlParameter("@Username", SqlDbType.NVarChar, 10)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = Username
        ParamArr(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 10)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = Password
        Try
            Dim DataSet As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "cp_SupplierContact_ValidateCredentials", ParamArr)
            If DataSet Is Nothing Then Return Nothing
            If DataSet.Tables.Count < 1 Then Return Nothing
            If DataSet.Tables(0).Rows.Count < 1 Then Return Nothing
            Return DataSet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets a customer contact's password. It returns True when the procedure runs without an
    ''' exception and False after logging one.
    ''' </summary>
    Public Shared Function ChangeCustomerContactPassword(ByVal CustomerContactID As Integer, ByVal Password As String) As Boolean
        Dim ParamArr(1) As SqlParameter
        ParamArr(0) = New SqlParameter("@CustomerContactID", SqlDbType.Int)
        ParamArr(0).Direction = ParameterDirection.Input
        ParamArr(0).Value = CustomerContactID
        ' The new password is sent with a 10-character limit, so anything longer is cut to 10
        ' characters before it is stored. Any login that compares it must use the same cut value.
        ParamArr(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 10)
        ParamArr(1).Direction = ParameterDirection.Input
        ParamArr(1).Value = Password
        Try
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "cp_CustomerContact_ChangePassword", ParamArr)
            Return True

        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return False
    End Function
#End Region


End Class
End Namespace
