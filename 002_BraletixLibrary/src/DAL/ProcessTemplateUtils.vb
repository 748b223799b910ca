' Reads document-template settings from the SystemSettingExt table and asks the spTemplate stored
' procedure whether a template applies to a given record. Every member is a shared function that
' makes its own SqlHelper.ExecuteDataset call with Utils.ConnectionString, so no state is kept
' between calls and there is no required call order. The _design getters return the whole first
' result table, pairing a template column with its content column. The scalar getters reduce the
' first row to a string. The isHas wrappers all route through testIfHasTemplate with a fixed mode
' string.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Only shared members are declared, so callers use the class name directly and never need an
''' instance.
''' </summary>
Public Class ProcessTemplateUtils
    ''' <summary>
    ''' Returns the unfiltered SELECT result, one row per SystemSettingExt row, and callers pick the
    ''' row themselves. An empty settings table gives a DataTable with both columns and zero rows
    ''' rather than Nothing.
    ''' </summary>
    Public Shared Function getCraneQuoteTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select CraneQuoteTemplateContent, CraneQuoteTemplate from SystemSettingExt")
        Return ds.Tables(0)

    End Function
    Public Shared Function getQuoteTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select QuoteTemplateContent, QuoteTemplate from SystemSettingExt")
        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' Unlike the crane and general quote getters, the template name column comes before the
    ''' content column here. Code that reads this table by position rather than by column name must
    ''' use the reversed order.
    ''' </summary>
    Public Shared Function getTruckQuoteTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select TruckQuoteTemplate, TruckQuoteTemplateContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' Returns just the pre-start template file name as text rather than a table.
    ''' </summary>
    Public Shared Function getPreStartTemplateFileName() As String

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select PreStartTemplate  from SystemSettingExt")
        ' Only the first row is consulted. When there are no rows or the column is null, the
        ' method falls through to String.Empty, so callers cannot tell a missing settings row from
        ' an unset value.
        If ds.Tables(0).Rows.Count > 0 Then
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("PreStartTemplate")) Then
                Return ds.Tables(0).Rows(0).Item("PreStartTemplate").ToString()
            End If
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' This getter and the ones down to the customer follow-up getter all list the template column
    ''' before its content column, as the truck getter does.
    ''' </summary>
    Public Shared Function getJSATemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select JSATemplate, JSATemplateContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getInventoryPurchaseOrderTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select InventoryPOTemplate, InventoryPOContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function


    Public Shared Function getInvoicingTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select InvoicingTemplate, InvoicingContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getInvoicingTemplateContent_SubContractor_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select InvoicingTemplate_SubContractor, InvoicingContent_SubContractor from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getInvoiceCreditTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select InvoiceCreditTemplate, InvoiceCreditContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getBatchReportTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select BatchTemplate, BatchTemplateContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function
    Public Shared Function getRCTITemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select RCTITemplate, RCTITemplateContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getComplianceOPTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select ComplianceOPTemplate, ComplianceOPContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getComplianceSupTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select ComplianceSupTemplate, ComplianceSupContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getComplianceAssetTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select ComplianceAssetTemplate, ComplianceAssetContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function
    Public Shared Function getComplianceCustomerTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select ComplianceCustomerTemplate, ComplianceCustomerContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getCustomerFollowUpTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select CustomerFollowUpTemplate, CustomerFollowUpContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' The default column list holds template names, a folder, file names and template ids, but
    ''' none of the content columns that the _design getters return.
    ''' </summary>
    Public Shared Function SystemSettingExt_FileNamesOnly(Optional fields As String = "") As DataTable

        Dim sql As String = ""
        ' A non-empty fields string is inserted verbatim as the SELECT list. For example, fields =
        ' "RCTIFolder, BatchTemplate" runs SELECT RCTIFolder, BatchTemplate FROM SystemSettingExt.
        ' The default empty string selects the fixed list below, and Nothing would fail on
        ' .Length.
        If fields.Length > 0 Then
            sql = String.Format("SELECT {0} FROM SystemSettingExt", fields)
        Else
            ' The fragments are joined with no separator of their own, so each must end with a
            ' comma or space for the joined SQL to stay valid. When adding a column, keep that
            ' trailing delimiter and leave the last column without a comma before FROM.
            sql = "SELECT TruckQuoteTemplate,WebDocketTemplate, PreStartTemplate, PrintBookingTemplate,"
            sql &= "JobConfirmationTemplate , OffHireTemplate, TransportOrderTemplate, InvoicingTemplate, ComplianceOPTemplate, "
            sql &= "ComplianceSupTemplate, ComplianceAssetTemplate,ComplianceCustomerTemplate, ComplianceSupTemplate, InventoryPOTemplate, "
            sql &= "SupplierRequestTemplate, TranEmailTemplate, StoodDownTemplate, JSATemplate, QuoteTemplate, "
            sql &= "RCTITemplate, RCTIFolder, TransportDocketTemplate, CustomerFollowUpTemplate, InvoiceCreditTemplate, "
            sql &= "InvoicingTemplate_SubContractor, CraneQuoteTemplate, InvoiceFilename, SubStatementFilename, SignOffTemplateId, OperatorInviteTemplateId, "
            sql &= "BatchTemplate  "
            sql &= "FROM SystemSettingExt"
        End If
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql)
        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' Unlike the other design getters, this returns three columns: a subject column alongside the
    ''' template and its content.
    ''' </summary>
    Public Shared Function SystemSettingExt_StoodDown_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select StoodDownTemplate,StoodDownSubject,StoodDownContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' The booking, job confirmation, transport email, supplier request, transport order and
    ''' transport docket getters put the content column first, matching the crane and quote getters.
    ''' </summary>
    Public Shared Function getBookingTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select PrintBookingTemplateContent, PrintBookingTemplate from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getJobConfirmationTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select JobConfirmationContent, JobConfirmationTemplate from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    Public Shared Function getEmailTransportationTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select TranEmailTemplateContent, TranEmailTemplate from SystemSettingExt")
        Return ds.Tables(0)

    End Function
    Public Shared Function getSupplierRequestTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select SupplierRequestContent, SupplierRequestTemplate from SystemSettingExt")
        Return ds.Tables(0)

    End Function


    Public Shared Function getTransportationOrderTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select TransportOrderContent, TransportOrderTemplate from SystemSettingExt")
        Return ds.Tables(0)

    End Function
    Public Shared Function getTransportationDocketTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select TransportDocketContent, TransportDocketTemplate from SystemSettingExt")
        Return ds.Tables(0)

    End Function

    ''' <summary>
    ''' Off-hire returns to template-first column order.
    ''' </summary>
    Public Shared Function getOffHireTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select OffHireTemplate, OffHireContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' This reads StoodDownTemplateContent, while SystemSettingExt_StoodDown_design reads
    ''' StoodDownContent. They are distinct columns, so the two getters are not interchangeable.
    ''' </summary>
    Public Shared Function getStoodDownTemplateContent_design() As DataTable

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select StoodDownTemplate, StoodDownTemplateContent from SystemSettingExt")
        Return ds.Tables(0)

    End Function
    ''' <summary>
    ''' This check and isHasRCTITemplate take no record id and pass 0 to testIfHasTemplate, so the
    ''' answer depends only on how spTemplate handles the mode for that id.
    ''' </summary>
    Public Shared Function isTransportDocketTemplate() As Boolean
        Return testIfHasTemplate(0, "isTransportDocket")
    End Function
    Public Shared Function isHasRCTITemplate() As Boolean
        Return testIfHasTemplate(0, "isHasRCTITemplate")
    End Function
    ''' <summary>
    ''' TOP 1 with no ORDER BY means that, when several settings rows exist, which one is read is
    ''' not defined. No rows or a DBNull value both give "".
    ''' </summary>
    Public Shared Function getRCTIFolder() As String
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 RCTIFolder from SystemSettingExt  ")
        If ds.Tables(0).Rows.Count > 0 Then
            If Not DBNull.Value.Equals(ds.Tables(0).Rows(0).Item("RCTIFolder")) Then
                Return ds.Tables(0).Rows(0).Item("RCTIFolder").ToString()
            End If
        End If

        Return ""
    End Function
    ''' <summary>
    ''' The argument order here is mode then Id, the reverse of testIfHasTemplate, so check
    ''' positional arguments when moving calls between the two.
    ''' </summary>
    Public Shared Function getTemplateContent(mode As String, Id As Integer) As DataTable

        ' In VB the bound is the upper index, so params(1) creates two slots, one for each stored
        ' procedure parameter.
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = mode

        params(1) = New SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Id
        ' Only the first result set is returned, and any further sets spTemplate produces are
        ' discarded.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTemplate", params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Shares the spTemplate call shape with getTemplateContent, but reduces the result to one
    ''' hasTemplate flag.
    ''' </summary>
    Public Shared Function testIfHasTemplate(Id As Integer, mode As String) As Boolean

        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = mode


        params(1) = New SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Id


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTemplate", params)
        ' Both the table count and the row count are checked. A mode for which spTemplate returns
        ' no result set or no rows therefore yields False instead of an index error.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Only the first row's hasTemplate column matters. It must be present and convertible
            ' by CBool: for example, 1 or a true bit gives True and 0 gives False.
            Return CBool(ds.Tables(0).Rows(0).Item("hasTemplate"))
        End If

        Return False
    End Function
    Public Shared Function isHasWebdocketTemplate(bookingId As Integer) As Boolean
        Return testIfHasTemplate(bookingId, "has_webdocket_template")
    End Function
    Public Shared Function ishasTruckQuoteTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "ishasTruckQuoteTemplate")
    End Function
    Public Shared Function isHasInvoiceCreditTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasInvoiceCreditTemplate")
    End Function
    Public Shared Function isHasInvoiceTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasInvoiceTemplate")
    End Function
    Public Shared Function isHasSubContractorInvoiceTemplate(bookingId As Integer) As Boolean
        Return testIfHasTemplate(bookingId, "isHasSubContractorInvoiceTemplate")
    End Function

    Public Shared Function isHasOffHireTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasOffHireTemplate")
    End Function
    ''' <summary>
    ''' The mode text uses the StandDown spelling, while the column getters use StoodDown, so a
    ''' search for one spelling will not find the other.
    ''' </summary>
    Public Shared Function isHasStandDownTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasStandDownTemplate")
    End Function
    Public Shared Function isHasInventoryPOTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasInventoryPOTemplate")
    End Function
    Public Shared Function isHasPreStartTemplate(bookingId As Integer) As Boolean
        Return testIfHasTemplate(bookingId, "isHasPreStartTemplate")
    End Function
    Public Shared Function isHasQuoteTemplate(QuoteId As Integer) As Boolean
        Return testIfHasTemplate(QuoteId, "isHasQuoteTemplate")
    End Function
    ''' <summary>
    ''' Crane quotes use their own mode, separate from isHasQuoteTemplate, even though both take a
    ''' quote id.
    ''' </summary>
    Public Shared Function isHasCraneQuoteTemplate(QuoteId As Integer) As Boolean
        Return testIfHasTemplate(QuoteId, "isHasCraneQuoteTemplate")
    End Function
    Public Shared Function isHasJSATemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasJSATemplate")
    End Function

    Public Shared Function isHasBatchReportTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasBatchReportTemplate")
    End Function

    Public Shared Function isHasPrintBookingTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasPrintBookingTemplate")
    End Function

    Public Shared Function isHasJobConfirmationTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasJobConfirmationTemplate")
    End Function
    Public Shared Function isHasTransportationOrderTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasTransportationOrderTemplate")
    End Function
    ''' <summary>
    ''' Reads ComplianceXML from a single row picked by TOP 1, and adds no explicit DBNull test.
    ''' </summary>
    Public Shared Function getComplianceTemplate() As String
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 ComplianceXML from SystemSettingExt ")
        If ds.Tables(0).Rows.Count > 0 Then
            ' Concatenating with "" makes VB turn a DBNull column into an empty string, so a null
            ' value and a missing row both return "".
            Return ds.Tables(0).Rows(0).Item("ComplianceXML") & ""
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Like the wrappers above, this returns False whenever spTemplate returns no rows for the
    ''' mode.
    ''' </summary>
    Public Shared Function isHasSignOffTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasSignOffTemplate")
    End Function

    Public Shared Function isHasSupplierRequestTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasSupplierRequestTemplate")
    End Function
    Public Shared Function isHasTransportationEmailTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasTransportationEmailTemplate")
    End Function
    Public Shared Function isHasCustomerFollowUpTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasCustomerFollowUpTemplate")
    End Function
    ''' <summary>
    ''' The SWMS work-activity check has no matching content getter here, so its content is read
    ''' only through getTemplateContent with a suitable mode.
    ''' </summary>
    Public Shared Function isHasSWMSWorkActivityTemplate(Id As Integer) As Boolean
        Return testIfHasTemplate(Id, "isHasSWMSWorkActivityTemplate")
    End Function
End Class
End Namespace
