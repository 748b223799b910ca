' Tax-record data access, with plain SQL text for reads, reordering and deletes and the Save_Tax
' procedure for saves. getTaxList orders rows by DisplayOrder, and UpdateOrd rewrites that column
' for one row, so the two together control list order. Save reports the stored id back through its
' ByRef argument.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Public Class Tax
    Public Shared Function getTaxList() As DataTable
        ' Adds a computed bit column "changed", set to 0 on every row; it exists only in the
        ' returned table and is not stored.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * , cast(0 as bit) as changed from Tax order by DisplayOrder", Nothing).Tables(0)
    End Function
    ''' <summary>
    ''' Sets DisplayOrder for one TaxID, and getTaxList sorts by that value. Two rows given the same
    ''' value keep no defined order between them.
    ''' </summary>
    Public Shared Sub UpdateOrd(ByVal displayOrder As Integer, ByVal id As Int64)
        Dim parameters(1) As SqlClient.SqlParameter
        parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = id

        parameters(1) = New SqlClient.SqlParameter("@displayOrder", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = displayOrder

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text,
        "update Tax set displayOrder=@displayOrder where TaxID=@Id", parameters)

    End Sub
    ''' <summary>
    ''' Returns the first matching row, or Nothing when no TaxID matches, so callers must check for
    ''' Nothing. The Integer ID is sent as BigInt.
    ''' </summary>
    Public Shared Function getTaxByID(ByVal ID As Integer) As System.Data.DataRow
        Dim parameters(0) As SqlClient.SqlParameter
        parameters(0) = New SqlClient.SqlParameter("@ID", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = ID
        Dim ds As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from Tax where TaxID=@ID", parameters)
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Deletes by TaxID, and a missing id is not an error, since the command just affects no rows.
    ''' </summary>
    Public Shared Sub Delete(id As Int64)
        Dim parameters(0) As SqlClient.SqlParameter
        parameters(0) = New SqlClient.SqlParameter("@id", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = id


        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "delete from Tax where TaxID=@id", parameters)
    End Sub
    ''' <summary>
    ''' TaxID is both input and output. It is sent to Save_Tax and then overwritten with the id the
    ''' procedure returns. The result is True whenever the call completes, because any failure
    ''' propagates as an exception.
    ''' </summary>
    Public Shared Function Save(ByRef TaxID As Int64, Code As String, Name As String, percent As Decimal, DisplayOrder As Integer, UpdatedBy As Integer) As Boolean
        Dim parameters(5) As SqlClient.SqlParameter

        parameters(0) = New SqlClient.SqlParameter("@TaxID", SqlDbType.BigInt)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = TaxID

        parameters(1) = New SqlClient.SqlParameter("@TaxCode", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = Code

        parameters(2) = New SqlClient.SqlParameter("@TaxDescription", SqlDbType.VarChar)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = Name

        parameters(3) = New SqlClient.SqlParameter("@TaxPercentage", SqlDbType.Decimal)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = percent

        parameters(4) = New SqlClient.SqlParameter("@DisplayOrder", SqlDbType.Int)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = DisplayOrder

        parameters(5) = New SqlClient.SqlParameter("@UpdatedBy", SqlDbType.Int)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = UpdatedBy


        Dim result As System.Data.DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Save_Tax", parameters)

        ' After this assignment, the caller's variable holds whatever id the procedure returned in
        ' column "id" of its first row.
        TaxID = CLng(result.Tables(0).Rows(0)("id"))

        Return True

    End Function
End Class
End Namespace
