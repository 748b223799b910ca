' Reads and updates rows of the MYOBData table through SqlHelper, reads one row from MYOBAdvanced,
' and reads address rows over an ODBC connection opened from GlobalApp.ConnectionString. The
' single-record lookups build one MYOBData from the first row of the first result table. They
' return Nothing when the dataset, the table or the row is absent, and also when an exception is
' caught and logged. getMyOBDataByCustomerID chains them: it loads the customer, tries the
' customer ID first, then falls back to the customer's AccountingID. The two update methods run
' parameterised UPDATE statements and let exceptions reach the caller.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class MYOBDataExtended

    ''' <summary>
    ''' Returns the first row of MYOBAdvanced, or Nothing when the table is empty; the query has no
    ''' ORDER BY, so the server decides which row comes first.
    ''' </summary>
    Public Shared Function getMYOBAdvancedCridentical() As DataRow
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select top 1 * from MYOBAdvanced", Nothing)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Opens its own ODBC connection from GlobalApp.ConnectionString rather than the SQL Server
    ''' ConnectionString used by the other methods in this class.
    ''' </summary>
    Public Shared Function GetMYOBAddressInformation(CardRecordID As Integer) As DataSet
        Try
            Dim dsAddress As New DataSet
            Using Connection As New OdbcConnection(GlobalApp.ConnectionString)
                Connection.Open()
                Dim SqlStatement As String
                ' Keeps only rows with Location=1 for the given CardRecordID; the integer is
                ' formatted into the statement text, for example 17 gives "...AND
                ' CardRecordID=17".
                SqlStatement = "Select * from Address WHERE Location=1 AND CardRecordID=" & CardRecordID
                Dim ADPT As New OdbcDataAdapter(SqlStatement, Connection)
                ADPT.Fill(dsAddress, "Address")
                ' Returning inside Using still disposes the connection before the caller receives
                ' the filled dataset, whose only table is named "Address".
                Return dsAddress
            End Using
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            MsgBox("Error retreiving address: " & ex.ToString, MsgBoxStyle.Critical, "Error")
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets customerid on the MYOBData row with the given MYOBDataID; if no row matches, nothing
    ''' changes and no error is raised.
    ''' </summary>
    Public Shared Sub linkWithCustomer(CustomerID As Integer, MYOBDataID As Integer)
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        params(1) = New SqlParameter("@MYOBDataID", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MYOBDataID

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, "update MYOBData set customerid=@customerid where MYOBDataID=@MYOBDataID", params)

    End Sub

    Public Shared Sub updateCustomerSince(MYOBDataID As Integer, customerSince As DateTime?)
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@MYOBDataID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MYOBDataID

        ' SqlDbType.Date keeps only the date part of the DateTime, so any time of day is dropped.
        params(1) = New SqlParameter("@customerSince", SqlDbType.Date)
        params(1).Direction = ParameterDirection.Input
        ' A Nothing argument writes DBNull, which clears CustomerSince instead of leaving it
        ' unchanged.
        If customerSince.HasValue Then
            params(1).Value = customerSince.Value
        Else
            params(1).Value = DBNull.Value
        End If
        Dim sql As String = "Update MYOBData set CustomerSince=@CustomerSince where MYOBDataID = @MYOBDataID"

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, sql, params)
    End Sub

    ''' <summary>
    ''' AccountingID must not be Nothing, because Trim runs before the Try and would throw straight
    ''' to the caller; surrounding spaces are removed before matching.
    ''' </summary>
    Public Shared Function SelectAllMYOBDataByMYOBCardID(AccountingID As String) As MYOBData
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@AccountingID", SqlDbType.NVarChar, 40)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = AccountingID.Trim()

        params(1) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        ' AccountingPackageId is always sent as 0 by this method.
        params(1).Value = 0

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MYOBData_SelectAll_By_MYOBCardID", params)

            ' Each guard returns Nothing for an absent dataset, table or row, so a card ID with no
            ' match reads the same as a failed query.
            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New MYOBData(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Exact match on the trimmed name; if several rows share the name, only the first returned is
    ''' used.
    ''' </summary>
    Public Shared Function SelectAllMYOBDataByName(MYOBName As String) As MYOBData
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@MYOBName", SqlDbType.NVarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = MYOBName.Trim()

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.Text, "select * from myobdata where MYOBName=@MYOBName", params)

            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New MYOBData(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Same shape as the card-ID lookup: the stored procedure is called with AccountingPackageId
    ''' fixed at 0, and the first row is wrapped in a MYOBData.
    ''' </summary>
    Public Shared Function SelectAllMYOBDataByCustomerID(CustomerID As Integer) As MYOBData
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = CustomerID

        params(1) = New SqlParameter("@AccountingPackageId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = 0

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "MYOBData_SelectAll_By_CustomerID", params)

            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If

            Return New MYOBData(ds.Tables(0).Rows(0))
        Catch ex As Exception
            LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when the customer does not exist. Example: customer 42 has no row linked by
    ''' customer ID and an AccountingID of " C001 ", so the second lookup searches for "C001".
    ''' </summary>
    Public Shared Function getMyOBDataByCustomerID(customerID As Integer) As MYOBData
        Dim cust = Customer.SelectCustomer(customerID)
        If cust Is Nothing Then
            Return Nothing
        End If

        Dim myob = MYOBDataExtended.SelectAllMYOBDataByCustomerID(cust.CustomerID)
        ' The fallback runs only when the first lookup failed and the AccountingID is present and
        ' non-empty.
        If myob Is Nothing AndAlso Not cust.AccountingID Is Nothing AndAlso cust.AccountingID.Length > 0 Then
            myob = MYOBDataExtended.SelectAllMYOBDataByMYOBCardID(cust.AccountingID)
        End If

        Return myob
    End Function

End Class
End Namespace
