' Data-access helpers for crew allocation, timesheets, jobs, operator credential checks, JSA and
' WHS records, quotes, and customer and contact records. Most methods put their arguments into a
' SqlParameter array and run one stored procedure through SqlHelper against the shared
' ConnectionString, then return a DataSet, a Boolean or an ID. Error handling differs from method
' to method. Some log the error and rethrow it, some log it and return Nothing or False, some
' rethrow without logging, and some return Nothing or 0 silently. Many readers return Nothing for
' a null result, a result with no tables, or an empty first table, so callers test for Nothing
' instead of counting rows. Customer, contact and site writes are handed to the CustomerContact,
' Customer and webExtended classes.
Imports System.Web
Imports System.Linq
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports Braletix.Library.webExtended
Imports Microsoft.VisualBasic

Namespace DAL
Partial Public Class ClientApp

    ''' <summary>
    ''' Reads the pending records for one contact. It returns Nothing when the procedure gives no
    ''' DataSet, no tables, or a first table with zero rows. Otherwise it returns the whole DataSet,
    ''' including any later tables. Errors are logged with their message and stack trace and then
    ''' rethrown, so a caller sees either data, Nothing, or an exception.
    ''' </summary>
    Public Shared Function GetSupplierOperatorsPending(ByVal ContactID As Integer) As DataSet
        Dim sqlParam(0) As SqlParameter
        sqlParam(0) = New SqlParameter("@ContactID", SqlDbType.Int)
        sqlParam(0).Direction = ParameterDirection.Input
        sqlParam(0).Value = ContactID

        Dim ds As New DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetSupplierOperatorsPending", sqlParam)
            ' The three nested checks run in order, so Tables(0) is read only after the DataSet is
            ' known to exist and to hold at least one table.
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If
                End If
            End If

            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes no arguments and passes Nothing as the parameter array, so the procedure runs with no
    ''' parameters. It has the same empty-result rule and the same log-then-rethrow handling as the
    ''' method above.
    ''' </summary>
    Public Shared Function GetMakes() As DataSet
        Dim ds As New DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetMakes", Nothing)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If
                End If
            End If

            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Filters by the given make ID. Any Integer is sent unchanged, including zero or a negative
    ''' value, and an ID with no matching rows comes back as Nothing.
    ''' </summary>
    Public Shared Function GetModels(ByVal MakeID As Integer) As DataSet
        Dim sqlParam(0) As SqlParameter
        sqlParam(0) = New SqlParameter("@MakeID", SqlDbType.Int)
        sqlParam(0).Direction = ParameterDirection.Input
        sqlParam(0).Value = MakeID

        Dim ds As New DataSet
        Try
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetModels", sqlParam)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If
                End If
            End If

            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            Throw ex
        End Try
    End Function

    Public Shared Function GetJobsByContactIDAndDate(ByVal ContactID As Integer, ByVal DateFrom As DateTime, ByVal DateTo As DateTime) As DataSet
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@CustomerContactID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = ContactID

        sqlParams(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = DateFrom

        sqlParams(2) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = DateTo

        Try
            Dim ds As DataSet

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetByContactIDAndDateRange", sqlParams)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If
                End If
            End If

            Return ds
        Catch ex As Exception
            ' After logging, control leaves the Catch block and reaches the final Return Nothing.
            LogError.Write(ex)
        End Try

        Return Nothing
    End Function

    Public Shared Function GetJobsBySupplierIDAndDate(ByVal ContactID As Integer, ByVal DateFrom As DateTime, ByVal DateTo As DateTime) As DataSet
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@ContactID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = ContactID

        sqlParams(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = DateFrom

        sqlParams(2) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = DateTo

        Try
            Dim ds As DataSet

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetBySupplierIDAndDateRange", sqlParams)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If
                End If
            End If

            Return ds
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' The array holds the dates first and the operator ID last, which is not the argument order.
    ''' SqlClient matches stored-procedure parameters by name, so only the names must agree with the
    ''' procedure, not the positions.
    ''' </summary>
    Public Shared Function GetTimesheetByOperator(ByVal OperatorID As Integer, ByVal DateFrom As DateTime, ByVal DateTo As DateTime) As DataSet
        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = DateFrom

        sqlParams(1) = New SqlParameter("@DateTo", SqlDbType.DateTime)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = DateTo

        sqlParams(2) = New SqlParameter("@OperatorID", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = OperatorID

        Try
            Dim ds As DataSet

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetTimesheetByOperator", sqlParams)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If
                End If
            End If

            Return ds
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Type is sent as SmallInt, so it must fit in -32768..32767. A larger Integer fails conversion
    ''' when the command executes, inside the Try block, and the method then returns Nothing after
    ''' logging.
    ''' </summary>
    Public Shared Function GetCrewListing(ByVal BookingID As Integer, ByVal Type As Integer) As DataSet
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@Type", SqlDbType.SmallInt)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Type

        Try
            Dim ds As DataSet

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "AH_GetCrewListing", sqlParams)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If
                End If
            End If

            Return ds
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns True as soon as the procedure completes without an exception. It does not check how
    ''' many rows were changed, so True does not confirm that anything was allocated. Any exception
    ''' is logged and the method returns False.
    ''' </summary>
    Public Shared Function AllocateCrew(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As Boolean


        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@Type", SqlDbType.SmallInt)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Type

        sqlParams(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = SupplierContactID

        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "AH_AllocateCrew", sqlParams)
            Return True
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Matches AllocateCrew in parameters, SmallInt range for Type and True/False meaning, and
    ''' calls a different procedure.
    ''' </summary>
    Public Shared Function AllocateOtherWorker(ByVal BookingID As Integer, ByVal Type As Integer, ByVal SupplierContactID As Integer) As Boolean


        Dim sqlParams(2) As SqlParameter

        sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = BookingID

        sqlParams(1) = New SqlParameter("@Type", SqlDbType.SmallInt)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Type

        sqlParams(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int)
        sqlParams(2).Direction = ParameterDirection.Input
        sqlParams(2).Value = SupplierContactID

        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "AH_AllocateOtherWorker", sqlParams)
            Return True
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Username and password are sent as NVarChar with Size 10. SqlParameter cuts longer values to
    ''' their first 10 characters before they reach the procedure, so a 12-character entry is
    ''' checked as its first 10 characters. A row in the first table is the match. Nothing covers no
    ''' match and a logged exception alike.
    ''' </summary>
    Public Shared Function ValidateOperatorCredentials(ByVal Username As String, ByVal Password As String) As DataSet
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@Username", SqlDbType.NVarChar, 10)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Username

        sqlParams(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 10)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Password

        Try
            Dim ds As DataSet

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SupplierContact_ValidateCredentials", sqlParams)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If
                End If
            End If

            Return ds
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Same as ValidateOperatorCredentials, including the 10-character limit and the
    ''' Nothing-on-failure rule, but it calls the cp_ procedure.
    ''' </summary>
    Public Shared Function ValidateOperatorCredentialsPortal(ByVal Username As String, ByVal Password As String) As DataSet
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@Username", SqlDbType.NVarChar, 10)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = Username

        sqlParams(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 10)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Password

        Try
            Dim ds As DataSet

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "cp_SupplierContact_ValidateCredentials", sqlParams)
            If ds Is Nothing Then
                Return Nothing
            Else
                If ds.Tables.Count < 1 Then
                    Return Nothing
                Else
                    If ds.Tables(0).Rows.Count < 1 Then
                        Return Nothing
                    End If
                End If
            End If

            Return ds
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' The new password is also sent as NVarChar(10), so only its first 10 characters are stored.
    ''' True means the procedure ran without an exception, and False follows a logged failure.
    ''' </summary>
    Public Shared Function ChangeCustomerContactPassword(ByVal CustomerContactID As Integer, ByVal Password As String) As Boolean
        Dim sqlParams(1) As SqlParameter

        sqlParams(0) = New SqlParameter("@CustomerContactID", SqlDbType.Int)
        sqlParams(0).Direction = ParameterDirection.Input
        sqlParams(0).Value = CustomerContactID

        sqlParams(1) = New SqlParameter("@Password", SqlDbType.NVarChar, 10)
        sqlParams(1).Direction = ParameterDirection.Input
        sqlParams(1).Value = Password

        Try
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "cp_CustomerContact_ChangePassword", sqlParams)
            Return True
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        Return False
    End Function

    Public Shared Function UpdateMachineHours(ByVal JobID As Integer, ByVal Hours As String) As Boolean
        Dim sqlParams() As SqlParameter

        Try
            ' In VB, ReDim takes an upper bound, so ReDim sqlParams(1) makes two slots, indexes 0
            ' and 1.
            ReDim sqlParams(1)

            sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.Int)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = JobID

            sqlParams(1) = New SqlParameter("@Hours", SqlDbType.NVarChar, 10)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = Hours

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "web_UpdateMachineHours", sqlParams)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the DataSet as the procedure produced it, with no null, table or row checks. Callers
    ''' must handle an empty result themselves. Exceptions are rethrown without logging.
    ''' </summary>
    Public Shared Function GetCustomerContactByJobID(ByVal JobID As Integer) As DataSet
        Dim sqlParams() As SqlParameter

        Dim ds As DataSet

        Try
            ReDim sqlParams(0)

            sqlParams(0) = New SqlParameter("@JobID", SqlDbType.Int)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = JobID
            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetCustomerContactByJobID", sqlParams)

        Catch ex As Exception
            Throw ex
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Job ID and both times arrive as strings but are assigned to BigInt and DateTime parameters.
    ''' They are converted when the command runs, so text that does not parse raises an exception,
    ''' which is rethrown. The method returns True or throws.
    ''' </summary>
    Public Shared Function InsertJSA(ByVal jobid As String, ByVal starttime As String, ByVal finishtime As String, ByVal duration As String, ByVal signature As String, ByVal signature2 As String) As Boolean
        Dim sqlParams() As SqlParameter

        Try
            ReDim sqlParams(6)

            sqlParams(0) = New SqlParameter("@JobID", SqlDbType.BigInt)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = jobid

            sqlParams(1) = New SqlParameter("@StartTime", SqlDbType.DateTime)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = starttime

            sqlParams(2) = New SqlParameter("@FinshTime", SqlDbType.DateTime)
            sqlParams(2).Direction = ParameterDirection.Input
            sqlParams(2).Value = finishtime

            ' Neither signature parameter sets a size, so each one's size follows the length of
            ' the string assigned to it.
            sqlParams(3) = New SqlParameter("@Signature", SqlDbType.NVarChar)
            sqlParams(3).Direction = ParameterDirection.Input
            sqlParams(3).Value = signature

            sqlParams(4) = New SqlParameter("@Duration", SqlDbType.NVarChar, 10)
            sqlParams(4).Direction = ParameterDirection.Input
            sqlParams(4).Value = duration

            sqlParams(5) = New SqlParameter("@SiteSignature", SqlDbType.NVarChar)
            sqlParams(5).Direction = ParameterDirection.Input
            sqlParams(5).Value = signature2

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "webJSA_Insert", sqlParams)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The WHS IDs travel as one NVarChar(255) string, and the contact name and email are each
    ''' limited to 125 characters. The parameter array order differs from the argument order, which
    ''' works because SqlClient binds by name. The method returns True or rethrows without logging.
    ''' </summary>
    Public Shared Function InsertWHSLog(ByVal ContactEmail As String, ByVal ContactName As String, ByVal BookingID As Long, ByVal WHSIDs As String) As Boolean
        Dim sqlParams() As SqlParameter

        Try
            ReDim sqlParams(4)

            sqlParams(0) = New SqlParameter("@WHSIDs", SqlDbType.NVarChar, 255)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = WHSIDs

            sqlParams(1) = New SqlParameter("@ClientName", SqlDbType.NVarChar, 125)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = ContactName

            sqlParams(2) = New SqlParameter("@ClientEmail", SqlDbType.NVarChar, 125)
            sqlParams(2).Direction = ParameterDirection.Input
            sqlParams(2).Value = ContactEmail

            sqlParams(3) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            sqlParams(3).Direction = ParameterDirection.Input
            sqlParams(3).Value = BookingID

            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "WHSLog_Insert", sqlParams)
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the docketing search with the date range, status and optional supplier filters. The
    ''' result is returned without empty checks, and exceptions are rethrown unlogged.
    ''' </summary>
    Public Shared Function SearchMobileDocketing(ByVal FromDate As Date, ByVal ToDate As Date, ByVal Status As Integer, ByVal SupplierID As Long, ByVal SupplierContactID As Long) As DataSet
        Dim ds As DataSet
        Dim sqlParams() As SqlParameter
        Try
            ReDim sqlParams(5)

            sqlParams(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = FromDate

            sqlParams(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = ToDate

            sqlParams(2) = New SqlParameter("@SupplierID", SqlDbType.BigInt)
            sqlParams(2).Direction = ParameterDirection.Input
            ' IIf evaluates both branches and returns an Object. A SupplierID of 0 or less is sent
            ' as SQL NULL, while a value such as 42 is sent as 42.
            sqlParams(2).Value = IIf(SupplierID > 0, SupplierID, DBNull.Value)

            sqlParams(3) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
            sqlParams(3).Direction = ParameterDirection.Input
            sqlParams(3).Value = IIf(SupplierContactID > 0, SupplierContactID, DBNull.Value)

            ' @mode is fixed to "SEARCH" for every call. With no size given, its size follows the
            ' value's length.
            sqlParams(4) = New SqlParameter("@mode", SqlDbType.VarChar)
            sqlParams(4).Direction = ParameterDirection.Input
            sqlParams(4).Value = "SEARCH"

            sqlParams(5) = New SqlParameter("@Status", SqlDbType.Int)
            sqlParams(5).Direction = ParameterDirection.Input
            sqlParams(5).Value = Status

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "SearchMobileDocketing", sqlParams)
        Catch ex As Exception
            Throw ex
        End Try
        Return ds
    End Function

    ''' <summary>
    ''' Passes every argument straight to webExtended.SaveSiteAddress and returns its Integer result
    ''' unchanged.
    ''' </summary>
    Public Shared Function SaveSiteAddress(ByVal SiteName As String, ByVal StreetNo As String, ByVal StreetName As String, ByVal Suburb As String, ByVal CustomerID As Integer) As Integer
        Return webExtended.SaveSiteAddress(SiteName, StreetNo, StreetName, Suburb, CustomerID)
    End Function

    ''' <summary>
    ''' Existing values for customer, updater, version, mobile-docket and administrator flags are
    ''' read first and passed back unchanged, so only name, number, email, position and password
    ''' change. An exception is logged and the function falls off its end, returning Integer's
    ''' default 0, the same value as "contact not found".
    ''' </summary>
    Public Shared Function UpdateCustomerContact(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String, ByVal Email As String, ByVal Position As String, ByVal Password As String) As Integer
        Try
            Dim cc As CustomerContact = CustomerContact.SelectCustomerContact(CustomerContactID)
            If cc IsNot Nothing Then
                ' Email is passed in two argument positions, and an empty string is passed last.
                ' The supplied Password goes in unchanged.
                CustomerContact.UpdateCustomerContact(CustomerContactID, cc.CustomerID, ContactName, ContactNumber, Now, cc.UpdatedBy, cc.UpdateVer, Email, Position, cc.isEnableMobileDocket, Email, Password, cc.isAdministrator, "")
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try

    End Function

    ''' <summary>
    ''' Insert a new cusomer contact using submitted parameters
    ''' </summary>
    Public Shared Function SaveCustomerContact(ByVal ContactName As String, ByVal ContactPhone As String, ByVal Email As String, ByVal CustomerID As Integer, ByVal UserID As Integer) As Integer
        Try
            Dim IdentityID As Integer = 0
            ' An empty byte array and an IdentityID of 0 are handed to the insert. The result is
            ' whatever IdentityID holds afterwards, so it stays 0 unless the insert call writes a
            ' new value into it.
            Dim TimeStamp() As Byte = {}

            CustomerContact.InsertCustomerContact(CustomerID, ContactName, ContactPhone, Now, UserID, TimeStamp, IdentityID, Email, "", False, "", "", False, "")
            Return IdentityID
        Catch ex As Exception
            ' Any exception returns 0 without logging, the same value as an insert that produced
            ' no ID.
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Creates a customer whose name fills two argument positions, with every other field set to a
    ''' fixed literal, Now or the user ID. The result follows the same rule as SaveCustomerContact:
    ''' the value left in IdentityID, or 0 on any exception, unlogged.
    ''' </summary>
    Public Shared Function SaveCustomer(ByVal CustomerName As String, ByVal UserID As Integer) As Integer

        Try
            Dim IdentityID As Integer = 0
            Dim TimeStamp() As Byte = {}
            Customer.InsertCustomer(CustomerName, "", False, CustomerName, "", "", "", "", 5, 1, "", "", "", "", "", False, True, Now, Now, UserID, TimeStamp, -1, 0D, IdentityID, "", "", False, False, 0, 0, "", 0D, False, 0, String.Empty, String.Empty, "", "", "", "")
            Return IdentityID
        Catch ex As Exception
            Return 0

        End Try


    End Function
    ''' <summary>
    ''' The Integer booking ID is sent as BigInt, which always fits. Exceptions return Nothing
    ''' without logging, but an empty DataSet is returned as is. A caller therefore has to check
    ''' both for Nothing and for rows.
    ''' </summary>
    Public Shared Function GetJSASteps(ByVal BookingID As Integer) As DataSet
        Dim ds As DataSet
        Dim sqlParams() As SqlParameter

        Try
            ReDim sqlParams(0)

            sqlParams(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = BookingID

            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "web_GetJSAStepsByBookingID", sqlParams)
        Catch ex As Exception
            Return Nothing
        End Try

        Return ds
    End Function

    Public Shared Function GetQuotesSearch(ByVal UserID As Integer, ByVal SearchTerm As String) As DataSet
        Dim ds As DataSet
        Dim sqlParams() As SqlParameter

        Try
            ReDim sqlParams(1)

            sqlParams(0) = New SqlParameter("@userId", SqlDbType.Int)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = UserID


            sqlParams(1) = New SqlParameter("@SearchTerm", SqlDbType.NVarChar)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = SearchTerm


            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "EstimationQuote_SearchByUserAndSearchTerm", sqlParams)
        Catch ex As Exception
            Return Nothing
        End Try

        Return ds
    End Function
    ''' <summary>
    ''' Lists the user's quotes from the last 30 days. It errors the same way as GetQuotesSearch.
    ''' </summary>
    Public Shared Function GetQuotesDefault(ByVal UserID As Integer) As DataSet
        Dim ds As DataSet
        Dim sqlParams() As SqlParameter

        Try
            ReDim sqlParams(1)

            ' The cutoff keeps the current time of day. A call at 14:15 sends 14:15 thirty days
            ' earlier, not midnight, so how the procedure compares it decides whether the rest of
            ' that day is included.
            Dim tmpDate As Date = Now.AddDays(-30)

            sqlParams(0) = New SqlParameter("@userId", SqlDbType.Int)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = UserID

            sqlParams(1) = New SqlParameter("@QuoteFrom", SqlDbType.DateTime)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = tmpDate


            ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "EstimationQuote_SearchByUserAndDate", sqlParams)
        Catch ex As Exception
            Return Nothing
        End Try

        Return ds
    End Function
End Class
End Namespace
