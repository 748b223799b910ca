' Manages quote templates and their line items through stored procedures. Most calls go to
' QuoteFunctions with an @mode string that selects the operation, while items are written through
' save_QuoteTemplateItem. addQuoteTemplate creates a template for a user and returns its id,
' save_QuoteTempleteItem stores one item under that TemplateId, getQuoteTemplateItemds reads a
' template's items back, and deleteItems removes them. None of the methods catches exceptions, and
' those that read Tables(0) throw if the procedure returns no table.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    Public Class QuoteTemplates

        ''' <summary>
        ''' Returns the id of the first row found for this user and name, or 0 when there is none,
        ''' so 0 means no such template. The id cell is converted to Integer implicitly.
        ''' </summary>
        Public Shared Function testQuoteTemplateExists(ByVal userId As Integer, ByVal name As String) As Integer

            Dim parameters(2) As SqlClient.SqlParameter

            parameters(0) = New SqlClient.SqlParameter("@userid", SqlDbType.Int)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = userId

            parameters(1) = New SqlClient.SqlParameter("@Name", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = name

            parameters(2) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = "test_quote_template"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", parameters)
            If ds.tables(0).rows.count > 0 Then
                Return ds.tables(0).rows(0)("id")
            Else
                Return 0
            End If

        End Function

        ''' <summary>
        ''' Returns the first table exactly as the procedure produced it; no rows are filtered or
        ''' mapped here.
        ''' </summary>
        Public Shared Function selectQuoteTemplate(userId As Integer) As DataTable

            Dim parameters(1) As SqlClient.SqlParameter

            parameters(0) = New SqlClient.SqlParameter("@userid", SqlDbType.Int)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = userId

            parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "quote_template"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", parameters)
            Return ds.tables(0)

        End Function

        ''' <summary>
        ''' Has no declared return type, so it returns Object: the id cell of the first result row.
        ''' It throws when no row comes back, and it does not call testQuoteTemplateExists itself.
        ''' </summary>
        Public Shared Function addQuoteTemplate(UserId As Integer, name As String)

            Dim parameters(2) As SqlClient.SqlParameter
            parameters(0) = New SqlClient.SqlParameter("@UserId", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = UserId

            ' Size 125 bounds the name, unlike the unsized VarChar used for the same name in
            ' testQuoteTemplateExists.
            parameters(1) = New SqlClient.SqlParameter("@name", SqlDbType.VarChar, 125)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = name

            parameters(2) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = "add_quote_template"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", parameters)
            Return ds.tables(0).rows(0)("id")

        End Function

        ''' <summary>
        ''' Removes the detail rows that QuoteFunctions ties to this Id, using mode
        ''' delete_quote_template_details, and discards the affected-row count.
        ''' </summary>
        Public Shared Sub deleteItems(Id As Integer)

            Dim parameters(1) As SqlClient.SqlParameter
            parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = Id

            parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "delete_quote_template_details"

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", parameters)
        End Sub

        ''' <summary>
        ''' Writes one item through its own procedure rather than QuoteFunctions. It returns
        ''' ExecuteNonQuery's affected-row count, not a new item id.
        ''' </summary>
        Public Shared Function save_QuoteTempleteItem(ByVal TemplateId As Int32, ByVal Type As Int32, _
                                              ByVal TypeDescription As String, _
                                              ByVal Description As String, ByVal Qty As Double, _
                                              ByVal Price As Double, ByVal AccountId As String, ByVal isFixedPrice As Boolean) As Int32


            Dim parameters(8) As SqlClient.SqlParameter

            parameters(0) = New SqlClient.SqlParameter("@TemplateId", SqlDbType.Int, 4)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = TemplateId


            parameters(1) = New SqlClient.SqlParameter("@Type", SqlDbType.Int, 4)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = Type
            parameters(2) = New SqlClient.SqlParameter("@TypeDescription", SqlDbType.NVarChar, 255)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = TypeDescription
            parameters(3) = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 255)
            parameters(3).Direction = ParameterDirection.Input
            parameters(3).Value = Description


            ' Qty goes to SQL as float and keeps the Double as is, while Price goes as money with
            ' four decimal places.
            parameters(4) = New SqlClient.SqlParameter("@Qty", SqlDbType.Float, 8)
            parameters(4).Direction = ParameterDirection.Input
            parameters(4).Value = Qty

            parameters(5) = New SqlClient.SqlParameter("@Price", SqlDbType.Money, 8)
            parameters(5).Direction = ParameterDirection.Input
            parameters(5).Value = Price


            parameters(6) = New SqlClient.SqlParameter("@AccountId", SqlDbType.VarChar)
            parameters(6).Direction = ParameterDirection.Input
            parameters(6).Value = AccountId

            ' The Boolean maps to a SQL bit: 1 for True and 0 for False.
            parameters(7) = New SqlClient.SqlParameter("@isFixedPrice", SqlDbType.Bit)
            parameters(7).Direction = ParameterDirection.Input
            parameters(7).Value = isFixedPrice


            Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_QuoteTemplateItem", parameters)


        End Function

        ''' <summary>
        ''' Reads the same Id-keyed details that deleteItems removes, under the mode
        ''' quote_template_details, and returns the first table unchanged.
        ''' </summary>
        Public Shared Function getQuoteTemplateItemds(Id As Integer) As DataTable

            Dim parameters(1) As SqlClient.SqlParameter

            parameters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = Id

            parameters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            parameters(1).Direction = ParameterDirection.Input
            parameters(1).Value = "quote_template_details"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", parameters)
            Return ds.tables(0)

        End Function

    End Class


End Namespace
