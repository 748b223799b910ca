' Wraps the invoice-related stored procedures in shared methods that each build a SqlParameter
' array, run one command through SqlHelper against the shared ConnectionString, and hand back the
' first table, the first row, a single value or nothing. Most calls go to Invoice_ManageInvoice
' and pick the operation by the @mode string, so the same procedure serves reads, status changes,
' searches and number or date calculations. No state is held between calls, so the methods can be
' called in any order. Errors are handled three ways: some methods log them and return Nothing,
' some rethrow them, and the rest let them rise to the caller. Callers therefore need to check the
' specific method to know whether a failure arrives as Nothing or as an exception.
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix

Namespace DAL
''' <summary>
''' Every member is Shared, so the class is used without an instance, and each call opens its own
''' connection from ConnectionString.
''' </summary>
Public Class InvoiceExtended
    ''' <summary>
    ''' Members carry explicit, non-contiguous values (0, 1, 2, 4, 6, 8, 9, 10), so stored or
    ''' compared integers must use these numbers. Renumbering a member or inserting one between them
    ''' changes the meaning of values already saved.
    ''' </summary>
    Public Enum enuInvoiceStatus
        Draft = 0
        ReadyforInvoice = 1
        Exported = 2
        ExportSaleOnly = 4
        ExportPurchaseOnly = 6
        Failed = 8
        Printed = 9
        Sent = 10
    End Enum
    Public Shared Function getMYOBOnlineExportPurchase(ByVal purchaseId As Integer) As DataTable
        ' In VB the number in p(1) is the upper index, so the array has two slots, 0 and 1. The
        ' same rule sizes every array in this class; for example, p(5) holds six parameters.
        Dim p(1) As SqlParameter
        p(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        ' The mode string picks the branch that Invoice_ManageInvoice runs. It must match the text
        ' the procedure tests exactly, or that branch is not taken.
        p(0).Value = "MYOBOnlineExportPurchase"

        p(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = purchaseId

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        ' Only the first result table is returned. A result set with no rows still gives a table
        ' with zero rows, but if no result set comes back at all, Tables(0) throws.
        Return ds.Tables(0)
    End Function
    Public Shared Function getPendingInvoices2DownloadPDF() As DataTable
        Dim p(0) As SqlParameter
        p(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        ' The "pending" mode of spInvoicePDFS needs no id, so the whole list comes from this one
        ' parameter.
        p(0).Value = "pending"
        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spInvoicePDFS", p)
        Return ds.Tables(0)
    End Function
    Public Shared Function getInvoiceCustomerInfo(ByVal InvoiceId As Integer) As DataTable
        Dim p(1) As SqlParameter
        p(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = "customer_info"

        ' @Id is typed Int here, while the other Invoice_ManageInvoice reads send it as BigInt;
        ' the Integer argument fits either way.
        p(1) = New SqlParameter("@Id", SqlDbType.Int)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = InvoiceId

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        Return ds.Tables(0)
    End Function
    Public Shared Sub save_InvoicePDFLogs(ByVal AllocateInvoiceId As Integer, AccInvoiceId As String, ByVal Steps As String, ByVal packageId As Integer, ByVal Notes As String, ByVal status As Integer)
        ' Six parameters, matched to the procedure by name rather than by position, so their order
        ' in the array does not matter to the call.
        Dim p(5) As SqlParameter
        p(0) = New SqlParameter("@AllocateInvoiceId", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = AllocateInvoiceId

        p(1) = New SqlParameter("@AccInvoiceId", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = AccInvoiceId

        p(2) = New SqlParameter("@Step", SqlDbType.VarChar)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = Steps

        p(3) = New SqlParameter("@packageId", SqlDbType.Int)
        p(3).Direction = ParameterDirection.Input
        p(3).Value = packageId

        p(4) = New SqlParameter("@Notes", SqlDbType.VarChar)
        p(4).Direction = ParameterDirection.Input
        p(4).Value = Notes

        ' TinyInt holds only 0 to 255, so a status outside that range fails when the command runs,
        ' not when Value is set.
        p(5) = New SqlParameter("@status", SqlDbType.TinyInt)
        p(5).Direction = ParameterDirection.Input
        p(5).Value = status

        ' Nothing is read back; the log row is written by the procedure and the call returns once
        ' it completes.
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "save_InvoicePDFLogs", p)
    End Sub
    Public Shared Sub updateStatus(ByVal InvoiceID As Long)
        Dim p(1) As SqlParameter

        ' Only the invoice id is sent and no status value is given, so the status the invoice ends
        ' up with is decided inside spUpdateInvoiceStatus.
        p(0) = New SqlParameter("@InvoiceID", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvoiceID

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spUpdateInvoiceStatus", p)

    End Sub

    ''' <summary>
    ''' Rollback Invoicing process for a given booking or transportation source.
    ''' </summary>
    ''' <param name="SourceId"> Booking or transportation ID to rollback Invoicing process</param>
    Public Shared Sub RollbackInvoicingProcess(ByVal SourceId As Integer, ByVal DeleteDocket As Boolean, ByVal sourceType As DocketExtended.DocketSourceTypes, Optional RecreateDocket As Boolean = True)
        ' Both id parameters are always sent, and the one that does not match sourceType gets 0,
        ' so the procedure sees exactly one non-zero source id. If sourceType is neither of the
        ' two tested values, both ids are 0.
        Dim p(3) As SqlParameter
        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        ' For example, SourceId 42 with FromBooking sends @BookingID 42 and, on the next
        ' parameter, @BpudID 0. With FromTransportation the two swap, giving 0 and 42.
        p(0).Value = IIf(sourceType = DocketExtended.DocketSourceTypes.FromBooking, SourceId, 0)

        p(1) = New SqlParameter("@DeleteDocket", SqlDbType.Bit)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = DeleteDocket

        p(2) = New SqlParameter("@BpudID", SqlDbType.Int)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = IIf(sourceType = DocketExtended.DocketSourceTypes.FromTransportation, SourceId, 0)

        p(3) = New SqlParameter("@RecreateDocket", SqlDbType.Bit)
        p(3).Direction = ParameterDirection.Input
        ' RecreateDocket defaults to True, so callers that leave it out ask for the docket to be
        ' recreated together with the rollback.
        p(3).Value = RecreateDocket

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "RollbackInvoicingProcess", p)

    End Sub


    ''' <summary>
    ''' Returns an empty list when the booking has no invoices, but Nothing when the query or row
    ''' mapping fails, because that failure is logged and swallowed. Callers must test for Nothing
    ''' separately from Count = 0.
    ''' </summary>
    Public Shared Function SelectAllInvoice_ByBookingID(ByVal BookingID As Integer) As List(Of Invoice)
        Dim p(0) As SqlParameter


        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingID

        Dim lstInvoices As New List(Of Invoice)

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_SelectAll_ByBookingID", p)
            ' Each row becomes one Invoice through the DataRow constructor, keeping the row order
            ' the procedure returned.
            For Each Row As DataRow In ds.Tables(0).Rows
                lstInvoices.Add(New Invoice(Row))
            Next
            Return lstInvoices
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    Public Shared Function AllInvoiceIDsByBookingId(ByVal BookingID As Integer) As DataTable
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingID

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "all_invoice_id_by_bookingId"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", p)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Sends the acting user's id with the reset, so the procedure receives who requested it along
    ''' with the booking.
    ''' </summary>
    Public Shared Sub resetBookingInvoice(ByVal BookingID As Integer, ByVal userId As Integer)
        Dim p(2) As SqlParameter

        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingID

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "reset_booking_invoice"

        p(2) = New SqlParameter("@userId", SqlDbType.Int)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = userId

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spBookingScreen", p)
    End Sub
    ''' <summary>
    ''' Two overloads share this name: a String selects the docket-list form and a Long selects the
    ''' invoice-id form. An Integer argument widens to Long, so it goes to the invoice-id overload.
    ''' </summary>
    Public Shared Function ShouldShowSecondCustomer(ByVal DocketLists As String) As Boolean
        Dim p(0) As SqlParameter

        p(0) = New SqlParameter("@DocketList", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = DocketLists

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ShowShowSecondCustomerByDocketLists", p)
            ' Every layer is checked before reading, so a missing DataSet, no tables or no rows
            ' all fall through to False instead of throwing.
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                ' Only the first row's shouldShow column decides the answer. A DBNull there makes
                ' CBool throw, and that exception reaches the caller through the Catch.
                Return CBool(ds.Tables(0).Rows(0)("shouldShow"))
            End If
        Catch ex As Exception
            ' The catch adds no handling; any database or conversion error still ends up with the
            ' caller.
            Throw ex
        End Try

        Return False
    End Function
    Public Shared Function ShouldShowSecondCustomer(ByVal InvoiceID As Long) As Boolean
        Dim p(0) As SqlParameter

        p(0) = New SqlParameter("@InvoiceID", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvoiceID

        Try
            ' Uses a separate procedure from the docket-list overload but applies the same
            ' first-row shouldShow rule and the same False default.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ShowShowSecondCustomerByInvoiceID", p)
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return CBool(ds.Tables(0).Rows(0)("shouldShow"))
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return False
    End Function
    ''' <summary>
    ''' getInvoiceByID, getSale and getPurchase share one shape and differ only in the id they pass
    ''' and the refresh_invoice, refresh_sale or refresh_purchase mode.
    ''' </summary>
    Public Shared Function getInvoiceByID(ByVal InvoiceID As Long) As DataTable
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvoiceID

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "refresh_invoice"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        Return ds.Tables(0)
    End Function
    Public Shared Function getSale(ByVal saleID As Long) As DataTable
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = saleID

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "refresh_sale"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Stores both the accounting-side invoice id and its number against the local invoice in one
    ''' update_acc_invoice call.
    ''' </summary>
    Public Shared Sub updateAccInvoice(ByVal InvocieID As Long, accInvoiceId As String, acc_invoice_number As String)
        Dim p(3) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvocieID

        p(1) = New SqlParameter("@accInvoiceId", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = accInvoiceId

        p(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = "update_acc_invoice"

        p(3) = New SqlParameter("@acc_invoice_number", SqlDbType.VarChar)
        p(3).Direction = ParameterDirection.Input
        p(3).Value = acc_invoice_number

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
    End Sub
    ''' <summary>
    ''' Returns the first matching row, or Nothing when the invoice is not found, so callers can
    ''' test for Nothing instead of catching an index error.
    ''' </summary>
    Public Shared Function getAccInvoice(ByVal InvocieID As Long) As DataRow
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvocieID

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "get_invoice"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)

        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Status is sent as a plain integer. An enuInvoiceStatus member passed here goes as its
    ''' number; for example, Printed sends 9. The user id travels with the change.
    ''' </summary>
    Public Shared Sub changeInvoiceStatus(ByVal InvocieID As Long, Status As Integer, userId As Integer)
        Dim p(3) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvocieID

        p(1) = New SqlParameter("@NewInvoiceStatus", SqlDbType.Int)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = Status

        p(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = "change_invoice_status"

        p(3) = New SqlParameter("@userId", SqlDbType.Int)
        p(3).Direction = ParameterDirection.Input
        p(3).Value = userId

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
    End Sub
    Public Shared Function getPurchase(ByVal purchaseID As Long) As DataTable
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = purchaseID

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "refresh_purchase"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Each filter left empty is sent as DBNull, so the procedure gets NULL for every criterion the
    ''' user did not fill in.
    ''' </summary>
    Public Shared Function SearchInvoices(StartDate As Object, EndDate As Object, InvoiceNumber As String, DocketNumber As String, CustomerName As String, SupplierName As String) As DataSet
        Dim p(6) As SqlParameter

        p(0) = New SqlParameter("@StartDate", SqlDbType.DateTime)
        p(0).Direction = ParameterDirection.Input
        ' A Nothing date becomes DBNull; any other object is passed through as given, so it must
        ' be convertible to a DateTime when the command runs.
        If StartDate IsNot Nothing Then
            p(0).Value = StartDate
        Else
            p(0).Value = DBNull.Value
        End If

        p(1) = New SqlParameter("@EndDate", SqlDbType.DateTime)
        p(1).Direction = ParameterDirection.Input
        If EndDate IsNot Nothing Then
            p(1).Value = EndDate
        Else
            p(1).Value = DBNull.Value
        End If

        p(2) = New SqlParameter("@InvoiceNumber", SqlDbType.VarChar)
        p(2).Direction = ParameterDirection.Input
        ' The four text filters call Trim, so they must not be Nothing. Blank or whitespace-only
        ' text counts as no filter, but non-blank text is sent untrimmed; for example, " 123 "
        ' goes as " 123 ".
        If Not InvoiceNumber.Trim = "" Then
            p(2).Value = InvoiceNumber
        Else
            p(2).Value = DBNull.Value
        End If

        p(3) = New SqlParameter("@DocketNumber", SqlDbType.VarChar)
        p(3).Direction = ParameterDirection.Input
        If Not DocketNumber.Trim = "" Then
            p(3).Value = DocketNumber
        Else
            p(3).Value = DBNull.Value
        End If

        p(4) = New SqlParameter("@CustomerName", SqlDbType.VarChar)
        p(4).Direction = ParameterDirection.Input
        If Not CustomerName.Trim = "" Then
            p(4).Value = CustomerName
        Else
            p(4).Value = DBNull.Value
        End If

        p(5) = New SqlParameter("@SupplierName", SqlDbType.VarChar)
        p(5).Direction = ParameterDirection.Input
        If Not SupplierName.Trim = "" Then
            p(5).Value = SupplierName
        Else
            p(5).Value = DBNull.Value
        End If

        p(6) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(6).Direction = ParameterDirection.Input
        p(6).Value = "search"

        ' The whole DataSet is returned, so callers receive every result set the search branch
        ' produces, not only the first.
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
    End Function
    Public Shared Function getInvoicesToExport() As DataSet
        Dim p(0) As SqlParameter


        p(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = "auto_export_invoice"

        ' Also returns the full DataSet, leaving it to the caller to read whichever tables the
        ' auto_export_invoice branch yields.
        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
    End Function
    Public Shared Function InvoiceDates() As DataTable
        Dim p(0) As SqlParameter

        p(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = "invoice_dates"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' A lookup list read from the export_purchase_modes branch, returned as its first table.
    ''' </summary>
    Public Shared Function XeroEportPurchaseModes() As DataTable
        Dim p(0) As SqlParameter
        p(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = "export_purchase_modes"
        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Docket ids and booking ids each travel as one VarChar string, so their list format is
    ''' whatever the procedure parses.
    ''' </summary>
    Public Shared Function translateInvoice(ByVal DocketIds As String, BookingIds As String) As DataTable
        Dim p(2) As SqlParameter

        p(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = DocketIds

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "translate_invoice"

        p(2) = New SqlParameter("@BookingIds", SqlDbType.VarChar)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = BookingIds

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        ' Returns Nothing when no result set comes back, instead of letting Tables(0) throw as the
        ' plainer readers do.
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        End If
        Return Nothing
    End Function
    Public Shared Function getInvoiceDate(ByVal DocketIds As String) As Date
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = DocketIds

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "calculate_invoice_date"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        ' Requires at least one row with a non-null InvoiceDate. An empty table throws on Rows(0),
        ' and the Object value is converted to Date on return.
        Return ds.Tables(0).Rows(0)("InvoiceDate")
    End Function
    Public Shared Function getExportInvoiceDate(ByVal BookingId As Integer) As Date
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingId

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "export_invoice_date"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        ' Same first-row rule as getInvoiceDate, but keyed by a booking id sent as BigInt under a
        ' different mode.
        Return ds.Tables(0).Rows(0)("InvoiceDate")
    End Function
    Public Shared Function getInvoiceNo(ByVal DocketIds As String) As String
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = DocketIds

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "calculate_invoice_no"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        ' Returns the first row's InvoiceNumberEx only when a table, a row and that column all
        ' exist; in any other case the result is an empty string.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 AndAlso ds.Tables(0).Columns.Contains("InvoiceNumberEx") Then
            Return ds.Tables(0).Rows(0)("InvoiceNumberEx")
        End If
        Return ""
    End Function
    Public Shared Function getInvoiceOwner(ByVal DocketIds As String) As String
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Ids", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = DocketIds

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "invoice_owner"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        ' ToString turns a DBNull owner into an empty string, but an empty table still throws on
        ' Rows(0).
        Return ds.Tables(0).Rows(0)("_owner").ToString
    End Function
    Public Shared Function allBookingIDs(ByVal InvoiceID As Long) As DataTable
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvoiceID

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        ' Gives every booking linked to one invoice, one row per booking, from the
        ' bookings_by_invoiceId branch.
        p(1).Value = "bookings_by_invoiceId"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        Return ds.Tables(0)
    End Function
    Public Shared Function InvoiceStatuses() As DataTable
        Dim p(0) As SqlParameter

        p(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        ' The mode text is "InvoiceStatus", a lookup of statuses kept by the database, not the
        ' values of enuInvoiceStatus defined above.
        p(0).Value = "InvoiceStatus"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_ManageInvoice", p)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns Nothing both when no invoice matches and when the call fails (the failure is
    ''' logged), so Nothing alone does not tell the two cases apart.
    ''' </summary>
    Public Shared Function Invoice_SelectAll_ByBookingIDAndCustomer(ByVal BookingID As Integer, CustomerID As Integer) As Invoice
        Dim p(1) As SqlParameter
        p(0) = New SqlParameter("@BookingID", SqlDbType.Int)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = BookingID
        p(1) = New SqlParameter("@CustomerID", SqlDbType.Int)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = CustomerID

        Dim objInvoice As Invoice = Nothing
        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_SelectAll_ByBookingIDAndCustomer", p)
            If ds.Tables(0).Rows.Count > 0 Then
                ' Only the first row is mapped; any further matching rows are ignored.
                objInvoice = New Invoice(ds.Tables(0).Rows(0))
            End If
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return objInvoice
    End Function
    Public Shared Function Invoice_SelectByDocketID(ByVal DocketID As Long) As DataTable
        Dim p(0) As SqlParameter

        p(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = DocketID

        Dim ds As DataSet
        ' Returns the first table as is, so no rows means the docket has no invoice.
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_SelectByDocketID", p)
        Return ds.Tables(0)
    End Function

    Public Shared Function CombineInvoices_Validate(ByVal ListOfDocketIDs As String, ByRef Reason As String) As Boolean
        ' Reason is cleared first, so a caller never sees a value left over from an earlier call,
        ' even if the procedure throws.
        Reason = ""
        Dim p(1) As SqlParameter
        p(0) = New SqlParameter("@DocketLists", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = ListOfDocketIDs
        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "VALIDATE"
        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "CombineInvoices", p)
        ' Both outputs come from the first row: Reason as text and isok as the return value. An
        ' empty result throws on Rows(0).
        Reason = ds.Tables(0).Rows(0)("Reason").ToString
        Return CBool(ds.Tables(0).Rows(0)("isok"))
    End Function
    ''' <summary>
    ''' Runs the separate CombineInvoices_New procedure and returns the id of the invoice it
    ''' produced through an output parameter.
    ''' </summary>
    Public Shared Function CombineInvoices_CombineOnly(ByVal ListOfDocketIDs As String, ByVal UserID As Integer) As Integer
        Dim p(2) As SqlParameter
        p(0) = New SqlParameter("@DocketLists", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = ListOfDocketIDs

        p(1) = New SqlParameter("@userID", SqlDbType.Int)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = UserID

        p(2) = New SqlParameter("@InvoiceID", SqlDbType.Int)
        ' No value is set here because the procedure fills it. Its Int type limits the returned id
        ' to the Integer range.
        p(2).Direction = ParameterDirection.Output

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "CombineInvoices_New", p)
        ' Output values are readable only after ExecuteNonQuery returns. The procedure must set
        ' the value, since DBNull cannot convert to Integer.
        Return p(2).Value
    End Function
    ''' <summary>
    ''' Combines through CombineInvoices in COMBINE mode, the same procedure and docket-list format
    ''' that CombineInvoices_Validate uses in VALIDATE mode, and returns no id.
    ''' </summary>
    Public Shared Sub CombineInvoices_Combine(ByVal ListOfDocketIDs As String, ByVal UserID As Integer)
        Dim p(2) As SqlParameter
        p(0) = New SqlParameter("@DocketLists", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = ListOfDocketIDs
        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "COMBINE"
        p(2) = New SqlParameter("@userID", SqlDbType.Int)
        p(2).Direction = ParameterDirection.Input
        p(2).Value = UserID
        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "CombineInvoices", p)
    End Sub
    ''' <summary>
    ''' The whole body sits inside the Try, so a failure while building parameters or mapping the
    ''' row is also logged and turned into Nothing.
    ''' </summary>
    Public Shared Function SelectInvoiceBySaleID(ByVal saleID As Integer) As Invoice
        Try
            Dim p(0) As SqlParameter

            p(0) = New SqlParameter("@saleID", SqlDbType.Int)
            p(0).Direction = ParameterDirection.Input
            p(0).Value = saleID

            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_SelectAll_BySaleID", p)
            If ds.Tables(0).Rows.Count > 0 Then
                Return New Invoice(ds.Tables(0).Rows(0))
            Else
                Return Nothing
            End If

        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the next number straight from a scalar database function. A failed read is logged
    ''' and thrown to the caller.
    ''' </summary>
    Public Shared Function GetNextInvoiceNumber() As String
        ' This starting value never reaches the caller. Any failure, including Read finding no row
        ' so that Item(0) throws, ends in the rethrow below.
        Dim NextInvoiceNo As Integer = 1

        Try
            Using cn As New SqlConnection(ConnectionString)
                cn.Open()
                Using cmd As New SqlCommand
                    With cmd
                        .CommandText = "Select dbo.[GetNextInvoiceNumber]()"
                        .CommandType = CommandType.Text
                        .Connection = cn
                    End With
                    Using dr As SqlDataReader = cmd.ExecuteReader
                        dr.Read()
                        ' The scalar is converted to Integer before ToString, so a result such as
                        ' 1005 returns "1005" with no padding, and DBNull makes the conversion
                        ' throw.
                        NextInvoiceNo = dr.Item(0)
                    End Using
                End Using
            End Using
        Catch ex As Exception
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            ' A bare Throw rethrows the caught exception itself after logging.
            Throw
        End Try

        Return NextInvoiceNo.ToString

    End Function


    ''' <summary>
    ''' Both bounds are passed exactly as given, time of day included, so whether the end date is
    ''' inclusive depends on the procedure and the times callers supply.
    ''' </summary>
    Public Shared Function SelectAllInvoicesDetailsByInvoiceDate(ByVal InvoiceDateFrom As Date, ByVal InvoiceDateTo As Date) As DataTable
        Dim p(1) As SqlParameter

        p(0) = New SqlParameter("@InvoiceDateFrom", SqlDbType.DateTime, 8)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvoiceDateFrom

        p(1) = New SqlParameter("@InvoiceDateTo", SqlDbType.DateTime, 8)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = InvoiceDateTo

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_SelectInvoiceDetailsForReport", p)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns one row per docket attached to the invoice, taken from the first result table.
    ''' </summary>
    Public Shared Function Invoice_SelectAllDocketByInvoiceID(ByVal InvoiceID As Long) As DataTable
        Dim p(0) As SqlParameter

        p(0) = New SqlParameter("@InvoiceID", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvoiceID

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_SelectAllDocketByInvoiceID", p)
        Return ds.Tables(0)
    End Function

    Public Shared Function Invoice_SelectAvailableDocketForInvoicingByCustomer(ByVal CustomerID As Long) As DataTable
        Dim p(0) As SqlParameter
        p(0) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = CustomerID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_SelectAvailableDocketForInvoicingByCustomer", p)
            ' Returns Nothing when the DataSet is missing or has no tables, but a table with zero
            ' rows is returned as is.
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Invoice ids go as one VarChar list under the "new" mode of spExportInvoices; only the first
    ''' table is returned.
    ''' </summary>
    Public Shared Function exportInvoices(ByVal InvoiceIDs As String) As DataTable
        Dim p(1) As SqlParameter
        p(0) = New SqlParameter("@InvoiceIDs", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvoiceIDs

        p(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = "new"

        Dim ds As DataSet
        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spExportInvoices", p)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Combines a comma-separated docket list with a customer id, and follows the same
    ''' Nothing-on-no-table rule as the available-docket query.
    ''' </summary>
    Public Shared Function Invoice_SelectAllOrderNumberByDocketList(ByVal CommaSeparatedDocketList As String, ByVal CustomerID As Long) As DataTable
        Dim p(1) As SqlParameter
        p(0) = New SqlParameter("@DocketList", SqlDbType.VarChar)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = CommaSeparatedDocketList

        p(1) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        p(1).Direction = ParameterDirection.Input
        p(1).Value = CustomerID

        Try
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Invoice_SelectAllOrderNumberByDocketList", p)
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Sends only the invoice id, so which bookings are updated and how is decided by the procedure
    ''' from that invoice.
    ''' </summary>
    Public Shared Sub Invoice_UpdateAllBookingsByInvoiceId(ByVal InvoiceId As Long)
        Dim p(1) As SqlParameter
        p(0) = New SqlParameter("@InvoiceId", SqlDbType.BigInt)
        p(0).Direction = ParameterDirection.Input
        p(0).Value = InvoiceId

        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Invoice_UpdateAllBookingsByInvoiceId", p)
    End Sub
End Class
End Namespace
