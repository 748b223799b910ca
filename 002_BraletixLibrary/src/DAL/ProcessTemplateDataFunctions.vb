' Fetches report and print data for transport documents (transport orders, invoices, web dockets,
' RCTIs, pre-start checks, truck quotes, JSAs and tag-driven tables) by running stored procedures
' through SqlHelper against Utils.ConnectionString. Every method is Shared and builds its own
' SqlParameter array, so no state is kept between calls and the methods can be called in any
' order. Most calls pass an id plus a fixed @mode string, and several procedures are shared by
' many methods that differ only in that mode. Methods typed DataTable hand back just the first
' result set, while DataSet methods return every result set the procedure produces.
Option Strict Off
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class ProcessTemplateDataFunctions

    ''' <summary>
    ''' Runs the transport order procedure in its "report" mode for one id and returns all result
    ''' sets, leaving the caller to pick the tables it needs.
    ''' </summary>
    Public Shared Function rptTransportationOrderReport(ByVal BpudID As Long) As DataSet
        Try

            Dim p(1) As SqlParameter

            p(0) = New SqlParameter("@BpudID", SqlDbType.Int)
            p(0).Direction = ParameterDirection.Input
            p(0).Value = BpudID

            p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            p(1).Direction = ParameterDirection.Input
            p(1).Value = "report"

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptTransportationOrderReport", p)


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads the "files" branch of rptInvoicing for one invoice and keeps only its first table; if
    ''' the procedure returned no result set, Tables(0) throws instead of returning Nothing.
    ''' </summary>
    Public Shared Function getInvoiceAttachments(ByVal InvoiceId As Long) As DataTable

        Dim p(3) As SqlParameter
        p(0) = New SqlParameter("@InvoiceId", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvoiceId

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "files"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptInvoicing", p).Tables(0)

    End Function

    Public Shared Function getPrintWebdocketUsingTemplate(ByVal BookingId As Long) As DataSet
        Try

            Dim p(1) As SqlParameter

            p(0) = New SqlParameter("@BookingId", SqlDbType.Int)
            p(0).Direction = ParameterDirection.Input
            p(0).Value = BookingId

            p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            p(1).Direction = ParameterDirection.Input
            p(1).Value = "print_using_template"

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptWebDocketSummary", p)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds RCTI print data for a set of dockets narrowed to one supplier and one RCTI date. The
    ''' docket list goes to the procedure as a single VarChar, exactly as given, so its format is
    ''' whatever rptRCTI parses.
    ''' </summary>
    Public Shared Function getPrintRCTIUsingTemplate(ByVal DocketIDs As String, ByVal SupplierID As Int32, ByVal RCTIDate As Date) As DataSet

        Dim p(3) As SqlParameter

        p(0) = New SqlParameter("@DocketIDs", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = DocketIDs

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "print_using_template"

        p(2) = New SqlParameter("@SupplierID", SqlDbType.Int)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = SupplierID

        ' The whole Date value, including any time of day, is sent as a DateTime.
        p(3) = New SqlParameter("@RCTIDate", SqlDbType.DateTime)
        p(3).Direction = ParameterDirection.Input
        p(3).Value = RCTIDate

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptRCTI", p)

    End Function

    ''' <summary>
    ''' Uses the same procedure and docket list as the template print above but with mode
    ''' "get_suppliers" and no supplier or date filter, returning only the first table.
    ''' </summary>
    Public Shared Function getPrintRCTI_Suppliers(ByVal DocketIDs As String) As DataTable

        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@DocketIDs", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = DocketIDs

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "get_suppliers"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptRCTI", p).Tables(0)

    End Function

    ''' <summary>
    ''' Fetches the pre-start checklist data for template printing, keyed by both the booking and a
    ''' single pre-start response.
    ''' </summary>
    Public Shared Function getPrintPreStartUsingTemplate(ByVal BookingId As Long, ByVal PrestartResponseID As Long) As DataSet
        Try

            Dim p(2) As SqlParameter

            ' Booking and response ids are sent as BigInt in this call.
            p(0) = New SqlParameter("@BookingId", SqlDbType.BigInt)
            p(0).Direction = ParameterDirection.Input
            p(0).Value = BookingId

            p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            p(1).Direction = ParameterDirection.Input
            p(1).Value = "print_using_template"

            p(2) = New SqlParameter("@PrestartResponseID", SqlDbType.BigInt)
            p(2).Direction = ParameterDirection.Input
            p(2).Value = PrestartResponseID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptPreStart", p)

        Catch ex As Exception
            Throw ex
        End Try
    End Function



    Public Shared Function getPrintPreStartAnswers(ByVal BookingId As Long, ByVal PrestartResponseID As Long) As DataSet

        Dim p(2) As SqlParameter

        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingId

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "Answers"

        p(2) = New SqlParameter("@PrestartResponseID", SqlDbType.Int)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = PrestartResponseID

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptPreStart", p)

    End Function

    ''' <summary>
    ''' Same call shape as the answers query, differing only in mode "Responses"; the full DataSet
    ''' is returned.
    ''' </summary>
    Public Shared Function getPrintPreStartResponses(ByVal BookingId As Long, ByVal PrestartResponseID As Long) As DataSet
        Dim p(2) As SqlParameter

        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingId

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "Responses"

        p(2) = New SqlParameter("@PrestartResponseID", SqlDbType.Int)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = PrestartResponseID

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptPreStart", p)

    End Function

    ''' <summary>
    ''' Loads a truck quote for printing and names its result tables before returning them.
    ''' </summary>
    Public Shared Function getPrintTruckQuoteUsingTemplate(ByVal QuoteID As Long) As DataSet
        Try

            Dim p(1) As SqlParameter

            p(0) = New SqlParameter("@QuoteID", SqlDbType.Int)
            p(0).Direction = ParameterDirection.Input
            p(0).Value = QuoteID

            p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            p(1).Direction = ParameterDirection.Input
            p(1).Value = "report"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure,
                                                         "rptPrintTruckQuoteNormalUsingTemplate", p)

            ' Naming the first two tables "TruckQuote" and "Details" lets a consumer look them up
            ' by name instead of by position. It requires the procedure to return at least two
            ' result sets; with fewer, the Tables(1) lookup throws and the error is raised again
            ' from the catch below.
            ds.Tables(0).TableName = "TruckQuote"
            ds.Tables(1).TableName = "Details"

            Return ds


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function getPrintJSAUsingTemplate(ByVal BookingId As Long) As DataSet
        Try

            Dim p(1) As SqlParameter

            p(0) = New SqlParameter("@BookingId", SqlDbType.Int)
            p(0).Direction = ParameterDirection.Input
            p(0).Value = BookingId

            p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            p(1).Direction = ParameterDirection.Input
            p(1).Value = "print_using_template"

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptJSA", p)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns every result set from rptJSA in mode "Responses" for the booking.
    ''' </summary>
    Public Shared Function getJSAResponses(ByVal BookingId As Long) As DataSet
        Try

            Dim p(1) As SqlParameter

            p(0) = New SqlParameter("@BookingId", SqlDbType.Int)
            p(0).Direction = ParameterDirection.Input
            p(0).Value = BookingId

            p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            p(1).Direction = ParameterDirection.Input
            p(1).Value = "Responses"

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptJSA", p)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns rptJSA's "Signees" output for the booking as a full DataSet.
    ''' </summary>
    Public Shared Function getJSASignees(ByVal BookingId As Long) As DataSet
        Try

            Dim p(1) As SqlParameter

            p(0) = New SqlParameter("@BookingId", SqlDbType.Int)
            p(0).Direction = ParameterDirection.Input
            p(0).Value = BookingId

            p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            p(1).Direction = ParameterDirection.Input
            p(1).Value = "Signees"

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptJSA", p)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads the "CraneAssets" section of the web docket summary and keeps only the first table.
    ''' </summary>
    Public Shared Function getWebDocketCraneAssets(ByVal BookingId As Long) As DataTable

        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingId

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "CraneAssets"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptWebDocketSummary", p).Tables(0)

    End Function

    ''' <summary>
    ''' Reads the "TruckLoadTimes" section of the web docket summary and keeps only the first table.
    ''' </summary>
    Public Shared Function getWebDocketTruckLoadTimes(ByVal BookingId As Long) As DataTable

        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingId

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "TruckLoadTimes"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptWebDocketSummary", p).Tables(0)

    End Function

    Public Shared Function getDataOfTableTag(ByVal Id As Long, ByVal Tag As String, Optional ByVal ExtendedIds As String = "") As DataSet

        Dim p(2) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = Id

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = Tag

        ' When the optional argument is left out, an empty string is sent rather than DBNull, so
        ' the procedure sees a zero-length list and not a NULL.
        p(2) = New SqlParameter("@ExtendedIds", SqlDbType.VarChar)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = ExtendedIds

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spTagProcessing_Tables", p)

    End Function

    ''' <summary>
    ''' Reads the "CraneCrews" section of the web docket summary and keeps only the first table.
    ''' </summary>
    Public Shared Function getWebDocketCraneCrews(ByVal BookingId As Long) As DataTable

        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingId

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "CraneCrews"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptWebDocketSummary", p).Tables(0)

    End Function

    ''' <summary>
    ''' Reads the "LinkedAssets" section of the web docket summary and keeps only the first table.
    ''' </summary>
    Public Shared Function getWebDocketLinkedAssets(ByVal BookingId As Long) As DataTable

        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingId

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "LinkedAssets"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "rptWebDocketSummary", p).Tables(0)

    End Function

End Class
End Namespace
