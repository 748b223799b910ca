' Reads and writes crane quote templates and their items through the stored procedure
' spCraneQuote, which each call steers with its own @mode string, and through
' save_CraneQuoteTemplateItem for a single item. Every method is Shared, builds a fresh
' SqlParameter array and runs it through SqlHelper with Utils.ConnectionString, so no state is
' kept between calls. The class enforces no order among its methods.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Errors

Namespace DAL
Public Class CraneQuoteTemplates
    ''' <summary>
    ''' Returns the id column of the first result row, or 0 when the table has no rows, so callers
    ''' can treat 0 as not found; a match with id 42 returns 42. Declaring parameterList(2) gives
    ''' indexes 0 to 2, room for exactly three parameters.
    ''' </summary>
    Public Shared Function testQuoteTemplateExists(ByVal userId As Integer, ByVal name As String) As Integer


        Dim parameterList(2) As SqlParameter
        parameterList(0) = New SqlParameter("@userid", SqlDbType.Int)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = userId

        parameterList(1) = New SqlParameter("@Name", SqlDbType.VarChar)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = name

        parameterList(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(2).Direction = ParameterDirection.Input
        parameterList(2).Value = "test_quote_template"

        ' Only the first result table is read, so ds.Tables(0) throws if the procedure returns no
        ' result set at all.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneQuote", parameterList)

        If ds.Tables(0).Rows.Count > 0 Then
            ' CInt throws if the id column holds DBNull or a value outside the Integer range.
            Return CInt(ds.Tables(0).Rows(0)("id"))

        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the first table for mode quote_template unchanged; an empty table comes back as is,
    ''' not as an error.
    ''' </summary>
    Public Shared Function selectQuoteTemplate(ByVal userId As Integer) As DataTable
        Dim parameterList(1) As SqlParameter
        parameterList(0) = New SqlParameter("@userid", SqlDbType.Int)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = userId


        parameterList(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = "quote_template"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneQuote", parameterList)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the id of the first result row as a raw Object, unconverted. Unlike
    ''' testQuoteTemplateExists, an empty result throws here because Rows(0) is read without a count
    ''' check.
    ''' </summary>
    Public Shared Function addQuoteTemplate(ByVal UserId As Integer, ByVal name As String) As Object
        Dim parameterList(2) As SqlParameter
        parameterList(0) = New SqlParameter("@UserId", SqlDbType.Int, 4)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = UserId

        ' The explicit Size of 125 limits how many characters of name are sent as the parameter
        ' value.
        parameterList(1) = New SqlParameter("@name", SqlDbType.VarChar, 125)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = name

        parameterList(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(2).Direction = ParameterDirection.Input
        parameterList(2).Value = "add_quote_template"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneQuote", parameterList)

        Return ds.Tables(0).Rows(0)("id")
    End Function
    ''' <summary>
    ''' Uses ExecuteNonQuery, so nothing is read back and no affected-row count reaches the caller.
    ''' </summary>
    Public Shared Sub deleteItems(ByVal Id As Integer)
        Dim parameterList(1) As SqlParameter

        parameterList(0) = New SqlParameter("@Id", SqlDbType.Int)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = Id

        parameterList(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = "delete_quote_template_details"
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneQuote", parameterList)
    End Sub
    ''' <summary>
    ''' Writes one item through save_CraneQuoteTemplateItem and returns the Id of the first result
    ''' row as Long. AccountId, ClassCodeId, UOM, CostCodeId and DumpsiteId go as DBNull when zero
    ''' or negative, while SourceId, SourceType, DisplayOrder and machineId are sent even when zero.
    ''' </summary>
    Public Shared Function save_QuoteTemplateItem(ByVal Id As Long, ByVal CraneQuoteTemplateId As Integer, ByVal AccountId As String, ByVal ClassCodeId As Integer, ByVal ItemDate As Object, ByVal Description As String, ByVal Qty As Double, ByVal Price As Double, ByVal UOM As Integer, ByVal CostCodeId As Integer, ByVal PayRate As Nullable(Of Decimal), ByVal Tipfee As Nullable(Of Decimal), ByVal DumpsiteId As Integer, ByVal SourceId As Integer, ByVal SourceType As Integer, ByVal DisplayOrder As Integer, ByVal machineId As Integer, id1 As String, parentid As String) As Long


        ' parameterList(18) declares indexes 0 to 18, the nineteen parameters filled below; adding
        ' one means raising this bound.
        Dim parameterList(18) As SqlParameter

        parameterList(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = Id

        parameterList(1) = New SqlParameter("@CraneQuoteTemplateId", SqlDbType.BigInt)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = CraneQuoteTemplateId

        ' AccountId arrives as a string but is bound to BigInt; CDbl parses it only for the sign
        ' test, so "15" is sent and converted when the command runs while "0" or "-3" becomes
        ' DBNull. An empty or non-numeric string makes CDbl throw before any database call.
        parameterList(2) = New SqlParameter("@AccountId", SqlDbType.BigInt)
        parameterList(2).Direction = ParameterDirection.Input
        If CDbl(AccountId) > 0 Then
            parameterList(2).Value = AccountId
        Else
            parameterList(2).Value = DBNull.Value
        End If

        parameterList(3) = New SqlParameter("@ClassCodeId", SqlDbType.Int)
        parameterList(3).Direction = ParameterDirection.Input
        If ClassCodeId > 0 Then
            parameterList(3).Value = ClassCodeId
        Else
            parameterList(3).Value = DBNull.Value
        End If

        parameterList(4) = New SqlParameter("@ItemDate", SqlDbType.DateTime, 8)
        parameterList(4).Direction = ParameterDirection.Input
        ' Nothing means no date and goes as DBNull; any other value must be convertible by CDate
        ' or the call throws.
        If ItemDate Is Nothing Then
            parameterList(4).Value = DBNull.Value
        Else
            parameterList(4).Value = CDate(ItemDate)
        End If

        parameterList(5) = New SqlParameter("@Description", SqlDbType.NVarChar)
        parameterList(5).Direction = ParameterDirection.Input
        parameterList(5).Value = Description

        ' Qty and Price have no null mapping, so zero is sent as 0.
        parameterList(6) = New SqlParameter("@Qty", SqlDbType.Decimal)
        parameterList(6).Direction = ParameterDirection.Input
        parameterList(6).Value = Qty

        parameterList(7) = New SqlParameter("@Price", SqlDbType.Decimal)
        parameterList(7).Direction = ParameterDirection.Input
        parameterList(7).Value = Price

        parameterList(8) = New SqlParameter("@UOM", SqlDbType.Int)
        parameterList(8).Direction = ParameterDirection.Input
        If UOM > 0 Then
            parameterList(8).Value = UOM
        Else
            parameterList(8).Value = DBNull.Value
        End If

        parameterList(9) = New SqlParameter("@CostCodeId", SqlDbType.Int)
        parameterList(9).Direction = ParameterDirection.Input
        If CostCodeId > 0 Then
            parameterList(9).Value = CostCodeId
        Else
            parameterList(9).Value = DBNull.Value
        End If

        parameterList(10) = New SqlParameter("@PayRate", SqlDbType.Decimal)
        parameterList(10).Direction = ParameterDirection.Input
        ' A Nullable without a value is the only way PayRate and Tipfee go as DBNull; a zero value
        ' is still sent.
        If PayRate.HasValue Then
            parameterList(10).Value = PayRate.Value
        Else
            parameterList(10).Value = DBNull.Value
        End If

        parameterList(11) = New SqlParameter("@Tipfee", SqlDbType.Decimal)
        parameterList(11).Direction = ParameterDirection.Input
        If Tipfee.HasValue Then
            parameterList(11).Value = Tipfee.Value
        Else
            parameterList(11).Value = DBNull.Value
        End If

        parameterList(12) = New SqlParameter("@DumpsiteId", SqlDbType.Int)
        parameterList(12).Direction = ParameterDirection.Input
        If DumpsiteId > 0 Then
            parameterList(12).Value = DumpsiteId
        Else
            parameterList(12).Value = DBNull.Value
        End If

        parameterList(13) = New SqlParameter("@SourceId", SqlDbType.Int)
        parameterList(13).Direction = ParameterDirection.Input
        parameterList(13).Value = SourceId

        parameterList(14) = New SqlParameter("@SourceType", SqlDbType.Int)
        parameterList(14).Direction = ParameterDirection.Input
        parameterList(14).Value = SourceType

        parameterList(15) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        parameterList(15).Direction = ParameterDirection.Input
        parameterList(15).Value = DisplayOrder

        parameterList(16) = New SqlParameter("@machineId", SqlDbType.Int)
        parameterList(16).Direction = ParameterDirection.Input
        parameterList(16).Value = machineId

        parameterList(17) = New SqlParameter("@id1", SqlDbType.UniqueIdentifier)
        parameterList(17).Direction = ParameterDirection.Input
        ' Trim first so a whitespace-only id1 counts as empty and goes as DBNull; a non-blank
        ' value must be a valid Guid string or New Guid throws, and a Nothing argument throws on
        ' Trim.
        If id1.Trim().Length > 0 Then
            parameterList(17).Value = New Guid(id1)
        Else
            parameterList(17).Value = DBNull.Value
        End If

        parameterList(18) = New SqlParameter("@parentid", SqlDbType.UniqueIdentifier)
        parameterList(18).Direction = ParameterDirection.Input
        ' parentid follows the same rule as id1: blank becomes DBNull, otherwise it must parse as
        ' a Guid.
        If parentid.Trim().Length > 0 Then
            parameterList(18).Value = New Guid(parentid)
        Else
            parameterList(18).Value = DBNull.Value
        End If

        Dim ds1 As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CraneQuoteTemplateItem", parameterList)

        ' An empty result or a DBNull Id throws here.
        Return CLng(ds1.Tables(0).Rows(0)("Id"))
    End Function
    ''' <summary>
    ''' Returns the first table of mode quote_template_details for Id, even when it has no rows.
    ''' </summary>
    Public Shared Function getQuoteTemplateItemds(ByVal Id As Integer) As DataTable
        Dim parameterList(1) As SqlParameter
        parameterList(0) = New SqlParameter("@Id", SqlDbType.Int)
        parameterList(0).Direction = ParameterDirection.Input
        parameterList(0).Value = Id

        parameterList(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        parameterList(1).Direction = ParameterDirection.Input
        parameterList(1).Value = "quote_template_details"
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCraneQuote", parameterList)

        Return ds.Tables(0)
    End Function
End Class
End Namespace
