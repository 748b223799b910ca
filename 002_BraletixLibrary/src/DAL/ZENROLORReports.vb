' Runs the ZENROLOR report stored procedures and returns the first result table of each. The
' spreadsheet, tip reconciliation and float reconciliation reports all build the same parameter
' list: a date range, an optional customer, optional docket-received dates and an optional
' job-number filter. The three portfolio reports each take a single PortfolioTypeIDs string. Every
' method is shared, keeps no state and makes its own SqlHelper call with Utils.ConnectionString.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Namespace DAL

Public Class ZENROLORReports


    ''' <summary>
    ''' FromDate and ToDate are always sent. A CustomerID of 0 or less, a Nothing docket date and an
    ''' empty InternalJobNumber each become NULL. InternalJobNumber must not be Nothing, because its
    ''' Length is read before any check. The docket dates are typed Object so that callers can pass
    ''' Nothing.
    ''' </summary>
    Public Shared Function ZENROLORTheSpreadSheet(ByVal FromDate As Date, ByVal ToDate As Date, ByVal CustomerID As Long, ByVal InternalJobNumber As String, ByVal DocketReceivedFrom As Object, DocketReceivedTo As Object) As DataTable
        Dim params(5) As SqlParameter
        params(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FromDate

        params(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ToDate


        params(2) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        ' For example, CustomerID = 0 sends NULL, and CustomerID = 42 sends 42 as bigint.
        If (CustomerID > 0) Then
            params(2).Direction = ParameterDirection.Input
            params(2).Value = CustomerID
        Else
            params(2).Direction = ParameterDirection.Input
            params(2).Value = System.DBNull.Value
        End If

        params(3) = New SqlParameter("@DocketReceivedFrom", SqlDbType.DateTime)
        ' Nothing is the only value turned into NULL. Any other object, such as a Date or DBNull,
        ' is forwarded unchanged under the DateTime type.
        If (Not DocketReceivedFrom Is Nothing) Then
            params(3).Direction = ParameterDirection.Input
            params(3).Value = DocketReceivedFrom
        Else
            params(3).Direction = ParameterDirection.Input
            params(3).Value = System.DBNull.Value
        End If
        params(4) = New SqlParameter("@DocketReceivedTo", SqlDbType.DateTime)
        If (Not DocketReceivedTo Is Nothing) Then
            params(4).Direction = ParameterDirection.Input
            params(4).Value = DocketReceivedTo
        Else
            params(4).Direction = ParameterDirection.Input
            params(4).Value = System.DBNull.Value
        End If

        ' The VarChar parameter has no size, so ADO.NET infers the length from the value it is
        ' given.
        params(5) = New SqlParameter("@InternalJobNumber", SqlDbType.VarChar)
        ' A non-empty job number is wrapped in %, the SQL LIKE wildcard, so "123" is sent as
        ' "%123%". Under a LIKE comparison that matches any job number containing 123.
        If (InternalJobNumber.Length > 0) Then
            params(5).Direction = ParameterDirection.Input
            params(5).Value = "%" & InternalJobNumber & "%"
        Else
            params(5).Direction = ParameterDirection.Input
            params(5).Value = System.DBNull.Value
        End If

        Try
            ' Only Tables(0) is returned and any further result sets are dropped. If the procedure
            ' returns no result set, Tables(0) throws.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_ZENROLORTheSpreadSheet", params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Parameters are built exactly as in ZENROLORTheSpreadSheet: same names, same NULL rules and
    ''' the same % wrapping of the job number. Only the procedure name differs.
    ''' </summary>
    Public Shared Function TipReconciliation(ByVal FromDate As Date, ByVal ToDate As Date, ByVal CustomerID As Long, ByVal InternalJobNumber As String, ByVal DocketReceivedFrom As Object, DocketReceivedTo As Object) As DataTable
        Dim params(5) As SqlParameter
        params(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FromDate

        params(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ToDate


        params(2) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        If (CustomerID > 0) Then
            params(2).Direction = ParameterDirection.Input
            params(2).Value = CustomerID
        Else
            params(2).Direction = ParameterDirection.Input
            params(2).Value = System.DBNull.Value
        End If

        params(3) = New SqlParameter("@DocketReceivedFrom", SqlDbType.DateTime)
        If (Not DocketReceivedFrom Is Nothing) Then
            params(3).Direction = ParameterDirection.Input
            params(3).Value = DocketReceivedFrom
        Else
            params(3).Direction = ParameterDirection.Input
            params(3).Value = System.DBNull.Value
        End If
        params(4) = New SqlParameter("@DocketReceivedTo", SqlDbType.DateTime)
        If (Not DocketReceivedTo Is Nothing) Then
            params(4).Direction = ParameterDirection.Input
            params(4).Value = DocketReceivedTo
        Else
            params(4).Direction = ParameterDirection.Input
            params(4).Value = System.DBNull.Value
        End If

        params(5) = New SqlParameter("@InternalJobNumber", SqlDbType.VarChar)
        ' The same wildcard rule applies: "A7" is sent as "%A7%", and an empty string is sent as
        ' NULL.
        If (InternalJobNumber.Length > 0) Then
            params(5).Direction = ParameterDirection.Input
            params(5).Value = "%" & InternalJobNumber & "%"
        Else
            params(5).Direction = ParameterDirection.Input
            params(5).Value = System.DBNull.Value
        End If

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_ZENROLORTipReconciliation", params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same parameter rules as ZENROLORTheSpreadSheet. CustomerID of 0 or less and a Nothing docket
    ''' date become NULL, and the job number is wrapped in %.
    ''' </summary>
    Public Shared Function FloatReconciliation(ByVal FromDate As Date, ByVal ToDate As Date, ByVal CustomerID As Long, ByVal InternalJobNumber As String, ByVal DocketReceivedFrom As Object, DocketReceivedTo As Object) As DataTable
        Dim params(5) As SqlParameter
        params(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FromDate

        params(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ToDate


        params(2) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        If (CustomerID > 0) Then
            params(2).Direction = ParameterDirection.Input
            params(2).Value = CustomerID
        Else
            params(2).Direction = ParameterDirection.Input
            params(2).Value = System.DBNull.Value
        End If

        params(3) = New SqlParameter("@DocketReceivedFrom", SqlDbType.DateTime)
        If (Not DocketReceivedFrom Is Nothing) Then
            params(3).Direction = ParameterDirection.Input
            params(3).Value = DocketReceivedFrom
        Else
            params(3).Direction = ParameterDirection.Input
            params(3).Value = System.DBNull.Value
        End If
        params(4) = New SqlParameter("@DocketReceivedTo", SqlDbType.DateTime)
        If (Not DocketReceivedTo Is Nothing) Then
            params(4).Direction = ParameterDirection.Input
            params(4).Value = DocketReceivedTo
        Else
            params(4).Direction = ParameterDirection.Input
            params(4).Value = System.DBNull.Value
        End If

        params(5) = New SqlParameter("@InternalJobNumber", SqlDbType.VarChar)
        ' An empty job number here also means no job filter, because NULL is sent in place of a
        ' pattern.
        If (InternalJobNumber.Length > 0) Then
            params(5).Direction = ParameterDirection.Input
            params(5).Value = "%" & InternalJobNumber & "%"
        Else
            params(5).Direction = ParameterDirection.Input
            params(5).Value = System.DBNull.Value
        End If

        Try
            ' As in the other reports, an exception from the command is rethrown to the caller
            ' with its type unchanged.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_ZENROLORFloatReconciliation", params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends PortfolioTypeIDs unchanged as one VarChar. This method does not split, validate or
    ''' NULL-substitute the string, so an empty string reaches the procedure as an empty string.
    ''' </summary>
    Public Shared Function rpt_ZENROLORExpiredPortfoliosbyPortfolioType(ByVal PortfolioTypeIDs As String) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@PortfolioTypeIDs", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PortfolioTypeIDs

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_ZENROLORExpiredPortfoliosbyPortfolioType", params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the same single-string parameter as the expired-portfolio report but calls a different
    ''' procedure, and returns only its first result table.
    ''' </summary>
    Public Shared Function rpt_ZENROLORMissingDocumentsbyPortfolioType(ByVal PortfolioTypeIDs As String) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@PortfolioTypeIDs", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PortfolioTypeIDs

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_ZENROLORMissingDocumentsbyPortfolioType", params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Follows the same single-parameter pattern with its own procedure. If no result set comes
    ''' back, Tables(0) throws here as well.
    ''' </summary>
    Public Shared Function rpt_ZENROLORPortfolioswithNoStartofEndDatebyPortfolioType(ByVal PortfolioTypeIDs As String) As DataTable
        Dim params(0) As SqlParameter
        params(0) = New SqlParameter("@PortfolioTypeIDs", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = PortfolioTypeIDs

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rpt_ZENROLORPortfolioswithNoStartofEndDatebyPortfolioType", params).Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
