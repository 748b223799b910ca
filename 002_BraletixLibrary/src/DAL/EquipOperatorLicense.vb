' Reads and updates operator license counts and pay-per-docket credits. Counts, operator lists,
' and the turn-off and credit-update actions go through spEquipOperatorLicense with an @mode
' value. The license values themselves are stored as encrypted strings in the SystemSetting table
' and are read and written with plain SQL text. The readers decrypt with
' EncryptUtils.DecryptString128Bit, parse an Integer and fall back to 0, while the update methods
' store a value the caller has already encrypted. AddPayPerDocketCredit and isTestPayPerDocket
' both rely on getPayPerDocketCredit for the current balance.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors
Namespace DAL
Public Class EquipOperatorLicense
    Public Shared Function count_FullLicence(excludeOperatorId As Integer) As Integer
        Dim prms(1) As SqlParameter
        prms(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = "count_full_license"

        prms(1) = New SqlParameter("@excludeOperatorId", SqlDbType.Int)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = excludeOperatorId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipOperatorLicense", prms)
        Return ds.Tables(0).Rows(0)("licenses")

    End Function

    Public Shared Function operators_full_license() As DataTable
        Dim prms(0) As SqlParameter
        prms(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = "full_licene"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipOperatorLicense", prms)
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Has the same shape as count_FullLicence, but uses the mode count_timesheet_license.
    ''' </summary>
    Public Shared Function count_timesheet_license(excludeOperatorId As Integer) As Integer
        Dim prms(1) As SqlParameter
        prms(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = "count_timesheet_license"

        prms(1) = New SqlParameter("@excludeOperatorId", SqlDbType.Int)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = excludeOperatorId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipOperatorLicense", prms)
        Return ds.Tables(0).Rows(0)("licenses")

    End Function

    Public Shared Function operators_timesheet_license() As DataTable
        Dim prms(0) As SqlParameter
        prms(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = "timesheet_license"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipOperatorLicense", prms)
        Return ds.Tables(0)

    End Function

    Public Shared Sub turnOffMobileDocketing(SupplierContactID As Integer, userId As Integer)
        Dim prms(2) As SqlParameter
        prms(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = "turn_off"

        prms(1) = New SqlParameter("@id", SqlDbType.Int)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = SupplierContactID

        prms(2) = New SqlParameter("@userId", SqlDbType.Int)
        prms(2).Direction = Data.ParameterDirection.Input
        prms(2).Value = userId

        ' ExecuteScalar runs the turn_off mode, and whatever single value it returns is discarded.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipOperatorLicense", prms)


    End Sub

    Public Shared Function operators_PayPerDocket_license() As DataTable
        Dim prms(0) As SqlParameter
        prms(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = "pay_per_docket"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipOperatorLicense", prms)
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Overwrites isTrial on every SystemSetting row with the caller's already encrypted string,
    ''' since the UPDATE has no WHERE clause.
    ''' </summary>
    Public Shared Sub updateBraletixLicence(encrypted128bitValue As String)
        Dim prms(0) As SqlParameter

        prms(0) = New SqlParameter("@isTrial", SqlDbType.NVarChar)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = encrypted128bitValue

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update SystemSetting set isTrial=@isTrial", prms)

    End Sub
    ''' <summary>
    ''' Decrypts the Operator365 value from the first SystemSetting row and returns it as an
    ''' Integer. It returns 0 when there is no row, when the column is DBNull, when the decrypted
    ''' text is not a whole number, or when any step throws, in which case the exception is logged
    ''' and not rethrown.
    ''' </summary>
    Public Shared Function fullLicense() As Integer
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 Operator365 from SystemSetting", Nothing)
            If ds.Tables(0).Rows.Count = 0 Then Return 0
            If Equals(ds.Tables(0).Rows(0)("Operator365"), DBNull.Value) Then Return 0
            Dim val As String = Microsoft.ApplicationBlocks.Data.EncryptUtils.DecryptString128Bit(ds.Tables(0).Rows(0)("Operator365").ToString())
            Dim toRet As Integer = 0
            ' The Boolean result of TryParse is ignored because a failed parse leaves toRet at 0;
            ' for example, decrypted text of 12a yields 0.
            Int32.TryParse(val, toRet)
            Return toRet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return 0

    End Function

    ''' <summary>
    ''' Stores an already encrypted value in Operator365 on all SystemSetting rows. A database error
    ''' is logged and swallowed, so the caller gets no sign of failure.
    ''' </summary>
    Public Shared Sub updateFullLicense(encrypted128bitValue As String)
        Try
            Dim prms(0) As SqlParameter

            prms(0) = New SqlParameter("@Operator365", SqlDbType.NVarChar)
            prms(0).Direction = Data.ParameterDirection.Input
            prms(0).Value = encrypted128bitValue

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update SystemSetting set Operator365=@Operator365", prms)

        Catch ex As Exception
            LogError.Write(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Works like fullLicense, but reads the TimesheetLicense column.
    ''' </summary>
    Public Shared Function TimeSheetLicense() As Integer
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 TimesheetLicense from SystemSetting", Nothing)
            If ds.Tables(0).Rows.Count = 0 Then Return 0
            If Equals(ds.Tables(0).Rows(0)("TimesheetLicense"), DBNull.Value) Then Return 0
            Dim val As String = Microsoft.ApplicationBlocks.Data.EncryptUtils.DecryptString128Bit(ds.Tables(0).Rows(0)("TimesheetLicense").ToString())
            Dim toRet As Integer = 0
            Integer.TryParse(val, toRet)
            Return toRet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return 0

    End Function
    ''' <summary>
    ''' Like updateFullLicense, writes the TimesheetLicense column on all rows and logs errors
    ''' instead of rethrowing them.
    ''' </summary>
    Public Shared Sub updateTimesheetLicense(encrypted128bitValue As String)
        Try
            Dim prms(0) As SqlParameter

            prms(0) = New SqlParameter("@TimesheetLicense", SqlDbType.NVarChar)
            prms(0).Direction = Data.ParameterDirection.Input
            prms(0).Value = encrypted128bitValue

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update SystemSetting set TimesheetLicense=@TimesheetLicense", prms)

        Catch ex As Exception
            LogError.Write(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Reads the credit balance the same way as fullLicense, so a missing, null, unparsable or
    ''' failing read reports a balance of 0.
    ''' </summary>
    Public Shared Function getPayPerDocketCredit() As Integer
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 OperatorPayPerDocketCredits from SystemSetting", Nothing)
            If ds.Tables(0).Rows.Count = 0 Then Return 0
            If Equals(ds.Tables(0).Rows(0)("OperatorPayPerDocketCredits"), DBNull.Value) Then Return 0
            Dim val As String = Microsoft.ApplicationBlocks.Data.EncryptUtils.DecryptString128Bit(ds.Tables(0).Rows(0)("OperatorPayPerDocketCredits").ToString())
            Dim toRet As Integer = 0
            Int32.TryParse(val, toRet)
            Return toRet
        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return 0

    End Function

    Public Shared Sub AddPayPerDocketCredit(addCredit As Integer)
        ' The new balance is computed here from the decrypted reading. A balance of 10 plus
        ' addCredit 5 gives 15, and a read that fell back to 0 makes the result equal to addCredit
        ' alone. A negative addCredit lowers the balance.
        Dim currbalance As Integer = getPayPerDocketCredit()
        currbalance += addCredit

        Dim prms(2) As SqlParameter

        ' The balance goes to the procedure twice: encrypted as @OperatorPayPerDocketCredits, and
        ' as the plain Integer @balance.
        prms(0) = New SqlParameter("@OperatorPayPerDocketCredits", SqlDbType.NVarChar)
        prms(0).Direction = Data.ParameterDirection.Input
        prms(0).Value = Microsoft.ApplicationBlocks.Data.EncryptUtils.EncryptString128Bit(currbalance.ToString())

        prms(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        prms(1).Direction = Data.ParameterDirection.Input
        prms(1).Value = "update_pay_per_docket"

        prms(2) = New SqlParameter("@balance", SqlDbType.Int)
        prms(2).Direction = Data.ParameterDirection.Input
        prms(2).Value = currbalance

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spEquipOperatorLicense", prms)

    End Sub

    ''' <summary>
    ''' Returns False only when the contact matches the OP365_userType = 1 condition and the credit
    ''' balance is 0 or less. A non-matching contact returns True whatever the balance, and a
    ''' matching one with 5 credits also returns True. Unlike the reader methods, this method does
    ''' not catch database errors.
    ''' </summary>
    Public Shared Function isTestPayPerDocket(supplierContactId As Integer) As Boolean
        Dim prm(0) As SqlParameter
        prm(0) = New SqlParameter("@Id", SqlDbType.Int)
        prm(0).Direction = Data.ParameterDirection.Input
        prm(0).Value = supplierContactId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select SupplierContactId from SupplierContact where SupplierContactId=@Id and OP365_userType=1", prm)

        ' verify if it is a test operator
        If ds.Tables(0).Rows.Count > 0 Then
            If getPayPerDocketCredit() <= 0 Then
                Return False
            End If

        End If

        Return True

    End Function

End Class
End Namespace
