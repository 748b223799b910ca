' Static data-access helpers for customer records. Most methods build an SqlParameter array, run
' either inline SQL or a stored procedure through SqlHelper against Utils.ConnectionString, and
' then turn the first row into a scalar, a Customer or a DataTable, or hand back the whole
' DataSet. A second group reads an external customer and payment store through the ODBC data
' source "EMS", opening and closing a connection on each call. The only shared state is the cached
' property list behind CustomerFields. Failure handling differs by method: some log and return a
' sentinel (0, -1, False, "" or Nothing), while others let the exception reach the caller.
Imports System.Reflection
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Data
Imports Braletix.Library.Errors

Namespace DAL


Public Class CustomerExtended

    ''' <summary>
    ''' Cache of Customer's public properties, shared by every caller in the process. It is filled
    ''' on the first read of CustomerFields and never reset afterwards.
    ''' </summary>
    Private Shared m_Properties As List(Of PropertyInfo)

    ''' <summary>
    ''' Declared without an As clause, so callers receive the list typed as Object. The list is
    ''' built by reflecting over a Customer instance only when the cache is still empty.
    ''' </summary>
    Public Shared ReadOnly Property CustomerFields()
        Get
            ' Any exception during the build is swallowed. The property then returns whatever
            ' m_Properties holds, which is Nothing if the list was never assigned.
            Try


                ' Only the first access builds the list; every later access returns that same list
                ' instance.
                If m_Properties Is Nothing Then
                    ' This Customer instance exists only to reach its runtime type, so Customer's
                    ' parameterless constructor runs once per build.
                    Dim oc As New Customer
                    ' GetProperties with no binding flags returns the public properties of the
                    ' type, both instance and shared.
                    Dim properties() As PropertyInfo = oc.[GetType]().GetProperties()
                    If properties IsNot Nothing Then
                        Dim list As New List(Of PropertyInfo)
                        For Each p As PropertyInfo In properties
                            If p.MemberType = MemberTypes.[Property] Then
                                list.Add(p)
                            End If
                        Next
                        ' The field is assigned only after the loop has finished, so a reader
                        ' never sees a half-filled list through it.
                        m_Properties = list

                    End If

                End If

            Catch ex As Exception

            End Try
            Return m_Properties

        End Get
    End Property
    ''' <summary>
    ''' Reads the customer's isPotential flag. In SQL, isnull turns a NULL flag into 0, so CBool
    ''' gets 0 and returns False instead of failing on DBNull.
    ''' </summary>
    Public Shared Function isPotential(ByVal CustomerId As Integer) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerId
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select isnull(isPotential,0) as isPotential from  [Customer] where CustomerId=@CustomerId", params)
        ' Example: an unknown CustomerId returns zero rows, so the method falls through to False.
        ' A customer row whose flag is NULL yields 0, which also gives False.
        If ds.Tables(0).Rows.Count > 0 Then
            Return CBool(ds.Tables(0).Rows(0).Item("isPotential"))
        End If
        Return False
    End Function
    ''' <summary>
    ''' Overwrites the flag for one customer. If the id matches no row, nothing changes and no error
    ''' is raised; any database exception reaches the caller.
    ''' </summary>
    Public Shared Sub updatePotential(ByVal CustomerId As Integer, ByVal isPotential As Boolean)

        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@CustomerId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerId
        params(1) = New SqlParameter("@isPotential", SqlDbType.Bit)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = isPotential
        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "UPDATE  [Customer] set isPotential=@isPotential where CustomerId=@CustomerId", params)

    End Sub
    ''' <summary>
    ''' Returns the first matching CustomerID, or 0 when no customer has this AccountingID. If
    ''' several rows match, the query has no ORDER BY, so which one comes first is up to the server.
    ''' </summary>
    Public Shared Function getCustomerIDByAccountingId(ByVal AccountingID As String) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@AccountingID", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AccountingID
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "SELECT CustomerID From Customer where AccountingID=@AccountingID", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return CInt(ds.Tables(0).Rows(0).Item("CustomerID"))
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Same lookup keyed on an exact name match, with the same first-row and 0 conventions. Whether
    ''' the comparison is case-sensitive follows the database collation.
    ''' </summary>
    Public Shared Function getCustomerIDByName(ByVal Name As String) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@name", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Name
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "SELECT CustomerID From Customer where name=@name", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return CInt(ds.Tables(0).Rows(0).Item("CustomerID"))
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Returns the job count from the stored procedure, or -1 after logging any exception, so
    ''' callers can tell a failure apart from a real zero.
    ''' </summary>
    Public Shared Function GetCustomerJobCount(ByVal CustomerID As Integer) As Integer

        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = CustomerID
            Dim scalar As Object = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_GetJobCount", params)
            ' If the procedure returns no row, ExecuteScalar yields Nothing and CInt(Nothing)
            ' gives 0. A DBNull result makes CInt throw, which the Catch turns into -1.
            Return CInt(scalar)
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Reads the customer's order-number-required setting. Any exception is logged and the method
    ''' returns False, the same value as "not required" or "no such customer".
    ''' </summary>
    Public Shared Function isCustOrderNumRequired(ByVal CustomerID As Int64) As Boolean

        Try
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = CustomerID
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select isnull(CustOrderNumRequired,'') as CustOrderNumRequired FROM Customer  where CustomerID = @CustomerID", params)
            If ds.Tables(0).Rows.Count > 0 Then
                Return CBool(ds.Tables(0).Rows(0).Item("CustOrderNumRequired"))
            End If
            Return False
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try


        Return False
    End Function
    ''' <summary>
    ''' Saves the AccountingID through a stored procedure. True means only that the call completed
    ''' without an exception, not that any row changed; False follows a logged exception.
    ''' </summary>
    Public Shared Function updateAccountingId(ByVal CustomerID As Int64, ByVal AccountingID As String) As Boolean

        Try
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = CustomerID

            params(1) = New SqlParameter("@AccountingID", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = AccountingID


            Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_CustomerAccounting", params)
            Return True
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return False
    End Function
    ''' <summary>
    ''' The INNER JOIN drops customers whose Country is NULL or matches no Country row, so those
    ''' customers give an empty result here just like an unknown CustomerID.
    ''' </summary>
    Public Shared Function getCustomerCountry(ByVal CustomerID As Long) As String

        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select v1.CountryName from Customer v Inner Join Country v1 on v.Country=v1.CountryID where v.CustomerID=@CustomerID", params)
        Dim cv As String = ""
        If ds.Tables(0).Rows.Count > 0 Then
            ' The country name is converted to text and trimmed only when the value is not DBNull;
            ' otherwise cv keeps its empty starting value.
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("CountryName")) Then
                cv = ds.Tables(0).Rows(0).Item("CountryName").ToString().Trim()
            End If

        End If
        ' One test covers three cases: no row, a NULL name, and a name that is blank after
        ' trimming. All three fall back to the name from Country.getDefaultCountry, so a non-blank
        ' result depends on that default.
        If cv.Trim().Length = 0 Then
            cv = Country.getDefaultCountry.CountryName
        End If
        Return cv
    End Function

    ''' <summary>
    ''' Returns the trimmed email, or "" when the customer row is missing or the column is NULL.
    ''' Callers cannot tell these two cases apart.
    ''' </summary>
    Public Shared Function getCustomerEmail(ByVal CustomerID As Long) As String
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select v.email from Customer V WHERE v.CustomerID=@CustomerID", params)
        If ds.Tables(0).Rows.Count > 0 Then
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("email")) Then
                Return ds.Tables(0).Rows(0).Item("email").ToString().Trim()
            End If

        End If
        Return ""
    End Function
    ''' <summary>
    ''' Returns the trimmed customer name, with the same "" result for a missing row or a NULL
    ''' value.
    ''' </summary>
    Public Shared Function getCustomerName(ByVal CustomerID As Int64) As String
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select v.name from Customer V WHERE v.CustomerID=@CustomerID", params)
        If ds.Tables(0).Rows.Count > 0 Then
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("name")) Then
                Return ds.Tables(0).Rows(0).Item("name").ToString().Trim()
            End If

        End If
        Return ""
    End Function

    Public Shared Function getDefaultSalesPerson(ByVal CustomerID As Long) As Integer
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "default_by_customerId"

        ' The procedure is expected to return a column named Id; the literal mode string must
        ' match the one the procedure tests for.
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spSalesPerson", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return CInt(ds.Tables(0).Rows(0).Item("Id"))
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Returns the customer's site address id, or 0 when the row is missing or the column is NULL.
    ''' </summary>
    Public Shared Function getDefaultSiteAddress(ByVal CustomerID As Long) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select CSiteAddressID From Customer where CustomerID=@CustomerID", params)
        If ds.Tables(0).Rows.Count > 0 Then
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("CSiteAddressID")) Then
                Return CInt(ds.Tables(0).Rows(0).Item("CSiteAddressID"))
            End If

        End If
        Return 0
    End Function
    ''' <summary>
    ''' Reads PaymentTypeID from the customer's row in the accounting data table. TOP 1 without
    ''' ORDER BY leaves the choice among several rows to the server. Returns 0 when there is no row
    ''' or the value is NULL.
    ''' </summary>
    Public Shared Function getPaymentType(ByVal CustomerID As Integer) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 PaymentTypeID from MYOBData where CustomerID=@CustomerID", params)
        If ds.Tables(0).Rows.Count > 0 Then
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("PaymentTypeID")) Then
                Return CInt(ds.Tables(0).Rows(0).Item("PaymentTypeID"))
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Builds a WinForms autocomplete list of customer names from the search procedure. An empty
    ''' search result gives an empty collection, while an exception gives Nothing, so callers must
    ''' handle both.
    ''' </summary>
    Public Shared Function CreateCustomerCustomSource() As System.Windows.Forms.AutoCompleteStringCollection
        Try
            ' Passes an empty search text. SelectAllCustomersByLastName returns Nothing for zero
            ' rows, which the next check relies on.
            Dim ds As DataSet = SelectAllCustomersByLastName("")
            Dim acsc As New System.Windows.Forms.AutoCompleteStringCollection
            If Not ds Is Nothing Then

                For Each dr As DataRow In ds.Tables(0).Rows
                    ' Appending "" makes a DBNull name become an empty string entry instead of
                    ' raising a conversion error.
                    acsc.Add(dr("Name") & "")
                Next
            End If
            Return acsc
        Catch ex As Exception
            Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the procedure gives no DataSet, no tables or zero rows, and also after
    ''' a logged exception. Callers test for Nothing rather than for a row count.
    ''' </summary>
    Public Shared Function SelectAllCustomerNotesByCustomer(ByVal CustomerID As Integer) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        Try
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerNote_SelectAll_ByCustomerID", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

#Region "Newly added since 12 jan 2012"
    Public Shared Function checkUninvoiceBooking(ByVal paymentTypeId As Integer, ByVal CustomerId As Integer) As Boolean
        Dim scalar As DataSet
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@CustomerId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerId

        params(1) = New SqlParameter("@id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = paymentTypeId

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "check_payment_type"
        scalar = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCustomerScreen", params)
        ' The first row is read without a row-count check. Comparing the Object value with 0 is
        ' done late-bound at run time.
        Return scalar.Tables(0).Rows(0).Item("count_") > 0
    End Function
    Public Shared Sub changeBookingPaymentType(ByVal paymentTypeId As Integer, ByVal CustomerId As Integer, ByVal userId As Integer)
        Dim params(3) As SqlParameter
        params(0) = New SqlParameter("@CustomerId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerId

        params(1) = New SqlParameter("@id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = paymentTypeId

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "change_payment_type"

        params(3) = New SqlParameter("@userId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = userId

        ' Exceptions from this call are not caught and reach the caller.
        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCustomerScreen", params)

    End Sub
#End Region


    ''' <summary>
    ''' Returns the first table of the report procedure. IncludeInActive is sent as a bit;
    ''' exceptions propagate to the caller.
    ''' </summary>
    Public Shared Function rptCustomerReport(ByVal IncludeInActive As Boolean) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@IncludeInActive", SqlDbType.Bit)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = IncludeInActive

        Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptCustomerReport", params).Tables(0)
    End Function

    ''' <summary>
    ''' List form of SelectAllCustomerNotesByCustomer. It builds one CustomerNote per row, so zero
    ''' rows give an empty list rather than Nothing, and exceptions are rethrown instead of being
    ''' logged.
    ''' </summary>
    Public Shared Function SelectAllCustomerNotesByCustomer_AsList(ByVal CustomerID As Integer) As List(Of CustomerNote)
        Dim params(0) As SqlParameter
        Dim toreturn As List(Of CustomerNote) = New List(Of CustomerNote)
        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        Try
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerNote_SelectAll_ByCustomerID", params)
            For Each dr As DataRow In ds.Tables(0).Rows
                toreturn.Add(New CustomerNote(dr))
            Next
        Catch ex As Exception
            Throw ex
        End Try

        Return toreturn


    End Function

    ''' <summary>
    ''' CustomerContactID defaults to 0 and is always sent. It is a Long placed in an Int parameter,
    ''' so a value outside the Int32 range fails when the command runs.
    ''' </summary>
    Public Shared Function SelectAllCustomerContactsByCustomer(ByVal CustomerID As Integer, Optional ByVal CustomerContactID As Long = 0) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        params(1) = New SqlParameter("@CustomerContactID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CustomerContactID

        'The First Step is to .ExecuteDataset. This calls into the database with a command, in this example a StoredProcedure,
        'and returns the DataSet object populated with data.

        Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CustomerContact_SelectAll_ByCustomerID", params).Tables(0)

    End Function

    ''' <summary>
    ''' Maps the whole first matching row into a Customer through its DataRow constructor. Returns
    ''' Nothing when no customer has exactly this name.
    ''' </summary>
    Public Shared Function SelectCustomerByName(ByVal name As String) As Customer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@Name", SqlDbType.NVarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = name
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from Customer Where Name=@Name", params)
        If ds.Tables(0).Rows.Count > 0 Then
            Return New Customer(ds.Tables(0).Rows(0))
        End If
        Return Nothing
    End Function
#Region "SelectAll"
    ''' <summary>
    ''' Search text is sent as VarChar(100), so text longer than 100 characters is cut to 100 when
    ''' sent. Returns Nothing for zero rows or after a logged exception.
    ''' </summary>
    Public Shared Function SelectAllCustomersByLastName(ByVal SearchText As String) As DataSet

        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@SearchText", SqlDbType.VarChar, 100)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SearchText

        Try
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_SelectAll_BySearch", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes no parameters and follows the same Nothing-on-empty and log-on-error pattern as the
    ''' other SelectAll methods.
    ''' </summary>
    Public Shared Function SelectAllCustomers_NameAndID() As DataSet
        Try
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                                        CommandType.StoredProcedure, _
                                        "Customer_SelectAll_NameAndId")
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function
    Public Shared Function SelectAllActiveCustomers_NameAndID(Optional ByVal CustomerId As Integer = Nothing, Optional ByVal IncludePotential As Boolean = Nothing) As DataSet
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerId

        params(1) = New SqlParameter("@IncludePotential", SqlDbType.Bit)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = IncludePotential

        Try
            Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, _
                                     CommandType.StoredProcedure, _
                                     "Customer_SelectAll_Active_NameAndId", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Does Exist"
    ''' <summary>
    ''' Assigns the ExecuteScalar result to an Integer by implicit conversion, so a Nothing result
    ''' becomes 0. After a logged exception, count keeps its initial 0.
    ''' </summary>
    Public Shared Function DoesCustomerExist(ByVal accountingID As String) As Integer
        Dim count As Integer

        Try
            Dim params(0) As SqlParameter
            ' Declared as NVarChar(50), so a longer AccountingID is cut to 50 characters when
            ' sent.
            params(0) = New SqlParameter("@AccountingID", SqlDbType.NVarChar, 50)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = accountingID

            count = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_SelectBy_AccountingID", params)

        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return count
    End Function
    ''' <summary>
    ''' Same pattern keyed on name, sent as VarChar(255).
    ''' </summary>
    Public Shared Function DoesCustomerExistByName(ByVal Name As String) As Integer
        Dim count As Integer

        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Name", SqlDbType.VarChar, 255)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = Name

            count = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_SelectBy_Name", params)

        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            ' On failure it also shows a modal message box, which blocks the calling thread until
            ' the user closes it; the method then returns 0.
            MsgBox("Error checking is customer exists: " & ex.ToString, MsgBoxStyle.Critical, "Error")
        End Try

        Return count
    End Function
#End Region

#Region "MYOB"
    ''' <summary>
    ''' Queries the ODBC "EMS" Customers table directly. An empty search returns every CustomerID
    ''' and Name; any other text filters by LastName. The Using block closes the connection even
    ''' when a Return inside it runs.
    ''' </summary>
    Public Shared Function SelectAllCustomerFromMYOB(ByVal SearchText As String) As DataSet
        Try
            Dim myDataSet As New DataSet
            Using myODBCConn As New System.Data.Odbc.OdbcConnection("DSN=EMS")
                myODBCConn.Open()
                Dim command As String
                If SearchText = "" Then
                    command = "Select CustomerID, Name from Customers"
                Else
                    ' Single quotes are doubled so a quote in the search text stays inside the SQL
                    ' literal. Example: O'Neil becomes LIKE '%O''Neil%'.
                    command = "Select CustomerID, Name from Customers WHERE LastName LIKE '%" + SearchText.Replace("'", "''") + "%'"
                End If
                Dim myODBCDataAdapter As New System.Data.Odbc.OdbcDataAdapter(command, myODBCConn)
                myODBCDataAdapter.Fill(myDataSet, "Customers")


                If myDataSet Is Nothing Then Return Nothing
                If myDataSet.Tables.Count < 1 Then Return Nothing
                ' A query that matches no rows returns Nothing rather than an empty table, the
                ' same convention as the SQL Server methods.
                If myDataSet.Tables(0).Rows.Count < 1 Then Return Nothing

                Return myDataSet
            End Using
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
#End Region


#Region "Docket Template"
    ''' <summary>
    ''' Returns only the DocketTemplate column for the customer, not the stored content. There may
    ''' be several rows, and an empty table is returned as is.
    ''' </summary>
    Public Shared Function customer_DocketTemplate_FileNameOnly(ByVal CustomerID As Integer) As DataTable
        Dim p2(0) As SqlParameter
        p2(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        p2(0).Direction = ParameterDirection.Input
        p2(0).Value = CustomerID
        Dim strSQl As String = "select DocketTemplate from CustomerDocketTemplate where CustomerID=@CustomerID"

        Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, strSQl, p2).Tables(0)

    End Function

    ''' <summary>
    ''' Saves docket template data through one procedure call. The saveContent flag and the
    ''' SelectedContactIds text are passed through unchanged; their meaning is defined by the
    ''' procedure.
    ''' </summary>
    Public Shared Sub customer_SaveDocketTemplates(ByVal CustomerID As Integer, ByVal DocketTemplateContent() As Byte, ByVal DocketTemplate As String, ByVal SelectedContactIds As String, ByVal saveContent As Boolean)
        Dim p1(4) As SqlParameter

        p1(0) = New SqlParameter("@DocketTemplateContent", SqlDbType.VarBinary)
        p1(0).Direction = ParameterDirection.Input
        ' A parameter whose Value is Nothing is treated as not supplied, so DBNull.Value is used
        ' to send an explicit SQL NULL when there is no content.
        If DocketTemplateContent Is Nothing Then
            p1(0).Value = DBNull.Value
        Else
            p1(0).Value = DocketTemplateContent
        End If

        p1(1) = New SqlParameter("@DocketTemplate", SqlDbType.VarChar)
        p1(1).Direction = ParameterDirection.Input
        p1(1).Value = DocketTemplate

        p1(2) = New SqlParameter("@CustomerID", SqlDbType.Int)
        p1(2).Direction = ParameterDirection.Input
        p1(2).Value = CustomerID

        p1(3) = New SqlParameter("@SelectedContactIds", SqlDbType.VarChar)
        p1(3).Direction = ParameterDirection.Input
        p1(3).Value = SelectedContactIds

        p1(4) = New SqlParameter("@saveContent", SqlDbType.Bit)
        p1(4).Direction = ParameterDirection.Input
        p1(4).Value = saveContent
        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "customer_SaveDocketTemplates", p1)


    End Sub

    ''' <summary>
    ''' Sets the single IsMobileDocketSent2CustomerContact flag for one customer. An unknown id
    ''' updates no rows and raises no error.
    ''' </summary>
    Public Shared Sub customer_saveOthers(ByVal CustomerID As Integer, ByVal IsMobileDocketSent2CustomerContact As Boolean)
        Dim p1(1) As SqlParameter

        p1(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        p1(0).Direction = ParameterDirection.Input
        p1(0).Value = CustomerID

        p1(1) = New SqlParameter("@IsMobileDocketSent2CustomerContact", SqlDbType.Bit)
        p1(1).Direction = ParameterDirection.Input
        p1(1).Value = IsMobileDocketSent2CustomerContact
        Dim strSQl As String = "Update [Customer] set IsMobileDocketSent2CustomerContact=@IsMobileDocketSent2CustomerContact where CustomerID = @CustomerID"
        Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, strSQl, p1)


    End Sub

    ''' <summary>
    ''' Returns the stored flag, or False when the customer row is missing or the value is NULL.
    ''' </summary>
    Public Shared Function IsMobileDocketSent2CustomerContact(ByVal CustomerID As Integer) As Boolean
        Dim p2(0) As SqlParameter
        p2(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        p2(0).Direction = ParameterDirection.Input
        p2(0).Value = CustomerID
        Dim strSQl As String = "select IsMobileDocketSent2CustomerContact from [Customer] where CustomerID = @CustomerID"
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, strSQl, p2)
        If ds.Tables(0).Rows.Count > 0 Then
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("IsMobileDocketSent2CustomerContact")) Then
                Return CBool(ds.Tables(0).Rows(0).Item("IsMobileDocketSent2CustomerContact"))
            End If
        End If
        Return False

    End Function
#End Region
#Region "MYOB Find"
    ''' <summary>
    ''' Overload with no search text. It returns the CustomerID, LastName and FirstName columns,
    ''' whereas the other overload returns CustomerID and Name, so code that binds by column name
    ''' must match the overload it calls.
    ''' </summary>
    Public Shared Function SelectAllCustomerFromMYOB() As DataSet
        Try
            Dim myDataSet As New DataSet
            Using myODBCConn As New System.Data.Odbc.OdbcConnection("DSN=EMS")
                myODBCConn.Open()
                Dim command As String
                command = "Select CustomerID, LastName, FirstName from Customers"
                Dim myODBCDataAdapter As New System.Data.Odbc.OdbcDataAdapter(command, myODBCConn)
                myODBCDataAdapter.Fill(myDataSet, "Customers")


                If myDataSet Is Nothing Then Return Nothing
                If myDataSet.Tables.Count < 1 Then Return Nothing
                If myDataSet.Tables(0).Rows.Count < 1 Then Return Nothing

                Return myDataSet
            End Using
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Spaces are trimmed from both ends of the id before it is sent as NVarChar(10). A value still
    ''' longer than 10 characters is cut to 10.
    ''' </summary>
    Public Shared Function GetMYOBDataByAccountingID(ByVal AccountingID As String) As DataSet
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@AccountingID", SqlDbType.NVarChar, 10)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = LTrim(RTrim(AccountingID))

        Try
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MYOBData_SelectAll_By_AccountingID", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Looks up the accounting data by customer name through a stored procedure. It returns Nothing
    ''' for zero rows or after a logged exception.
    ''' </summary>
    Public Shared Function GetMYOBDataByName(ByVal CustomerName As String) As DataSet
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@Name", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerName

        Try
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MYOBData_SelectAll_By_Name", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Both ids are forwarded as they are; the procedure decides how AccountingPackageId narrows
    ''' the result. It returns Nothing for zero rows or on a logged error.
    ''' </summary>
    Public Shared Function GetMYOBDataByCustomerID(ByVal CustomerID As Integer, ByVal AccountingPackageId As Integer) As DataSet
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        params(1) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = AccountingPackageId


        Try
            Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "MYOBData_SelectAll_By_CustomerID", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return ds
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' The integer is appended to the query as its decimal text. Example: 17 gives "... Where
    ''' CardRecordID=17". The method returns the balance, hold and payment-card columns for that
    ''' card record.
    ''' </summary>
    Public Shared Function SelectCustomerMYOBDetailsByMYOBCardID(ByVal MYOBCardID As Integer) As DataSet
        Try
            Dim myDataSet As New DataSet
            Using myODBCConn As New System.Data.Odbc.OdbcConnection("DSN=EMS")
                myODBCConn.Open()
                Dim command As String
                command = "Select [Name], CreditLimit, OnHold, CurrentBalance, CustomerSince, CustomerID,PaymentCardNumber, PaymentNameOnCard, PaymentExpirationDate,MethodOfPaymentID from Customers Where CardRecordID=" & MYOBCardID
                Dim myODBCDataAdapter As New System.Data.Odbc.OdbcDataAdapter(command, myODBCConn)
                myODBCDataAdapter.Fill(myDataSet, "Customers")

                If myDataSet Is Nothing Then Return Nothing
                If myDataSet.Tables.Count < 1 Then Return Nothing
                If myDataSet.Tables(0).Rows.Count < 1 Then Return Nothing

                Return myDataSet
            End Using
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' The parameter is compared with CardRecordID in the ODBC store, so callers must pass that
    ''' card record id, not the local Customer.CustomerID.
    ''' </summary>
    Public Shared Function SelectCustomerMYOBDetailsForBooking(ByVal CustomerID As Integer) As DataSet
        Try
            Dim myDataSet As New DataSet
            Using myODBCConn As New System.Data.Odbc.OdbcConnection("DSN=EMS")
                myODBCConn.Open()
                Dim command As String
                command = "Select OnHold, MethodOfPaymentID, PaymentCardNumber, PaymentNameOnCard, PaymentExpirationDate from Customers Where CardRecordID=" & CustomerID
                Dim myODBCDataAdapter As New System.Data.Odbc.OdbcDataAdapter(command, myODBCConn)
                myODBCDataAdapter.Fill(myDataSet, "Customers")

                If myDataSet Is Nothing Then Return Nothing
                If myDataSet.Tables.Count < 1 Then Return Nothing
                If myDataSet.Tables(0).Rows.Count < 1 Then Return Nothing

                Return myDataSet
            End Using
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' True when at least one customer row has this AccountingID. Exceptions are not caught.
    ''' </summary>
    Public Shared Function isAccountingIDExists(ByVal AccountingID As String) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@AccountingID", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AccountingID

        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select 1 from Customer where AccountingID=@AccountingID", params)
        Return (ds.Tables(0).Rows.Count > 0)
    End Function
    ''' <summary>
    ''' Returns the first PaymentMethods row for the id, or Nothing when none matches or after a
    ''' logged exception. The row stays readable after the connection closes because it is held in
    ''' the filled DataSet.
    ''' </summary>
    Public Shared Function SelectPaymentMethod(ByVal MethodOfPaymentID As Integer) As DataRow
        Try

            Dim myDataSet As New DataSet
            Using myODBCConn As New System.Data.Odbc.OdbcConnection("DSN=EMS")
                myODBCConn.Open()
                Dim command As String
                command = "SELECT PaymentMethod, MethodType FROM PaymentMethods Where PaymentMethodID=" & MethodOfPaymentID
                Dim myODBCDataAdapter As New System.Data.Odbc.OdbcDataAdapter(command, myODBCConn)
                myODBCDataAdapter.Fill(myDataSet, "PaymentMethods")


                If myDataSet Is Nothing Then Return Nothing
                If myDataSet.Tables.Count < 1 Then Return Nothing
                If myDataSet.Tables(0).Rows.Count < 1 Then Return Nothing

                Return myDataSet.Tables(0).Rows(0)
            End Using
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
#End Region
#Region "ManageCustomers.aspx"
    Public Shared Function SelectManageCustomerForm(ByVal CustomerID As Integer) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@Id", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_SelectManageCustomersDataSet", params).Tables(0)
    End Function
#End Region

#Region "Reports"
    Public Shared Function ReportEquipmentRequirementForecast_ByCustomerIDSupplierTypeAndDate(ByVal CustomerID As Integer, ByVal SupplierTypeID As Integer, ByVal DateFrom As Date, ByVal DateTo As Date) As DataTable
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        params(1) = New SqlParameter("@SupplierTypeID", SqlDbType.Int, 4)
        params(1).Direction = ParameterDirection.Input
        ' Any SupplierTypeID of 0 or less is sent as SQL NULL. Example: 0 becomes DBNull, while 3
        ' is sent as 3.
        If SupplierTypeID > 0 Then
            params(1).Value = SupplierTypeID
        Else
            params(1).Value = DBNull.Value
        End If

        ' SqlDbType.DateTime cannot hold dates before 1753, so an unset Date, which defaults to
        ' 0001-01-01, makes the command fail.
        params(2) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = DateFrom

        params(3) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = DateTo

        'The First Step is to .ExecuteDataset. This calls into the database with a command, in this example a StoredProcedure,
        'and returns the DataSet object populated with data.

        Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_EquipmentRequirementForecast_ByCustomerIDSupplierTypeAndDate", params).Tables(0)

    End Function
#End Region

    ''' <summary>
    ''' Existence test: True when the customer has at least one CustomerNote row.
    ''' </summary>
    Public Shared Function isCustomerHasNotes(ByVal CustomerID As Int64) As Boolean
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select 1 from CustomerNote where CustomerID=@CustomerID", params)
        Return ds.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Returns the customer's PriceListID, or 0 when the row is missing or the value is NULL.
    ''' </summary>
    Public Shared Function getCustomerPriceListID(ByVal CustomerID As Int64) As Integer
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 PriceListID from Customer where CustomerID=@CustomerID", params)
        If ds.Tables(0).Rows.Count > 0 Then
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("PriceListID")) Then
                Return CInt(ds.Tables(0).Rows(0).Item("PriceListID"))
            End If
        End If
        Return 0
    End Function

    Public Shared Function getCustomerNotes(ByVal CustomerID As Int64, ByVal CustomerNoteID As Int64) As DataTable
        Dim params(2) As SqlParameter
        params(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        params(1) = New SqlParameter("@Mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "notes"

        params(2) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = CustomerNoteID

        Return Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCustomerScreen", params).Tables(0)
    End Function

End Class
End Namespace
