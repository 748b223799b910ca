' Wraps SQL Server stored procedures for civil project quotes. It covers saving a quote header and
' its material, miscellaneous, labour and equipment lines, and it searches, duplicates, deletes,
' marks sent, converts to jobs and loads lookup lists. Every member is Shared and builds a
' SqlParameter array that it hands to SqlHelper with Utils.ConnectionString, so nothing is kept
' between calls. Most actions share the procedure spCivilProjectQuote and choose what it does
' through an @mode string. Saves use their own save_ procedures and read the saved row's Id back
' from the first result table. Save returns the quote ID that the item saves then take as
' CivilProjectsQuoteID.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
''' <summary>
''' Holds no fields and needs no instance. Each call gets its own connection and command through
''' SqlHelper, so calls can be made in any order except where one needs an Id returned by another.
''' </summary>
Public Class CivilProjectQuote
    ''' <summary>
    ''' Passes an item Id, a new order value and a caller-chosen mode straight to
    ''' spCivilProjectQuote. Which list the order applies to, and how, depends on the mode string
    ''' the caller sends.
    ''' </summary>
    Public Shared Sub change_ord(ItemId As Integer, ord As Integer, mode As String)
        ' VB array bounds are upper indexes, so (2) gives three slots, 0 to 2. Every method here
        ' sizes its array as the highest parameter index used.
        Dim params() As SqlParameter = New SqlParameter(2) {}
        params(0) = New SqlParameter("@Id", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = ItemId

        params(1) = New SqlParameter("@Ord", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ord

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = mode

        ' Any scalar the procedure returns is discarded. Errors from the call reach the caller.
        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
    End Sub
    ''' <summary>
    ''' Inserts or updates one material line and returns its Id as read back from the procedure's
    ''' result. The Id argument is passed unchanged, so what a given value (for example 0 for a new
    ''' line) means is decided inside save_CivilProjectsQuoteMaterial.
    ''' </summary>
    Public Shared Function save_MaterialItem(Id As Int64, CivilProjectsQuoteID As Integer, MaterialTypeId As Integer, Price As Decimal, UOMID As Integer, Qty As Decimal, ord As Integer) As Int64
        ' Seven slots, indexes 0 to 6, one for each argument.
        Dim params() As SqlParameter = New SqlParameter(6) {}

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        ' The Integer quote id is widened into a BigInt parameter, which holds every Integer
        ' value.
        params(1) = New SqlParameter("@CivilProjectsQuoteID", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CivilProjectsQuoteID

        params(2) = New SqlParameter("@MaterialTypeId", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = MaterialTypeId

        params(3) = New SqlParameter("@Price", SqlDbType.Decimal)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Price

        params(4) = New SqlParameter("@UOMID", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UOMID

        params(5) = New SqlParameter("@Qty", SqlDbType.Decimal)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = Qty

        params(6) = New SqlParameter("@ord", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = ord

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsQuoteMaterial", params)
        ' Reads column "Id" of the first row of the first table. An empty result makes Rows(0)
        ' throw instead of returning a value. CLng turns the database value into Int64 for the
        ' return type.
        Return CLng(ds.Tables(0).Rows(0)("Id"))
    End Function
    ''' <summary>
    ''' Same shape as save_MaterialItem, but keyed on a PriceListMiscID instead of a material type
    ''' and sent to save_CivilProjectsQuoteMisc. It returns the saved line's Id the same way.
    ''' </summary>
    Public Shared Function save_MiscItem(Id As Int64, CivilProjectsQuoteID As Integer, PriceListMiscID As Integer, Price As Decimal, UOMID As Integer, Qty As Decimal, ord As Integer) As Int64
        Dim params() As SqlParameter = New SqlParameter(6) {}

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@CivilProjectsQuoteID", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CivilProjectsQuoteID

        params(2) = New SqlParameter("@PriceListMiscID", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = PriceListMiscID

        params(3) = New SqlParameter("@Price", SqlDbType.Decimal)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Price

        params(4) = New SqlParameter("@UOMID", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = UOMID

        params(5) = New SqlParameter("@Qty", SqlDbType.Decimal)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = Qty

        params(6) = New SqlParameter("@ord", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = ord

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsQuoteMisc", params)
        Return CLng(ds.Tables(0).Rows(0)("Id"))
    End Function
    ''' <summary>
    ''' Saves one labour line and returns its Id. The arguments are not in the same order as the
    ''' parameter array, which does no harm: for a stored procedure, ADO.NET matches parameters by
    ''' their names, not by their position.
    ''' </summary>
    Public Shared Function save_LabourItem(Id As Int64, CivilProjectsQuoteID As Integer, WorkerTypeID As Integer, StartDate As Object, Qty As Decimal, Price As Decimal, RateType As Integer, MinHire As Integer, MinHireRateType As Integer, ord As Integer) As Int64
        Dim params() As SqlParameter = New SqlParameter(9) {}

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@CivilProjectsQuoteID", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CivilProjectsQuoteID

        params(2) = New SqlParameter("@WorkerTypeID", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = WorkerTypeID

        params(3) = New SqlParameter("@Price", SqlDbType.Decimal)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Price

        params(4) = New SqlParameter("@Qty", SqlDbType.Decimal)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Qty

        params(5) = New SqlParameter("@RateType", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = RateType

        ' MinHire and MinHireRateType arrive as Integers but are declared Decimal parameters, so a
        ' value of 4 is sent as the decimal 4.
        params(6) = New SqlParameter("@MinHire", SqlDbType.Decimal)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = MinHire

        params(7) = New SqlParameter("@MinHireRateType", SqlDbType.Decimal)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = MinHireRateType

        ' StartDate is typed Object so callers can pass either a date or Nothing.
        params(8) = New SqlParameter("@StartDate", SqlDbType.DateTime)
        params(8).Direction = ParameterDirection.Input
        ' A parameter whose Value is Nothing counts as not supplied, so Nothing is turned into
        ' DBNull.Value to send an explicit SQL NULL.
        If StartDate IsNot Nothing Then
            params(8).Value = StartDate
        Else
            params(8).Value = DBNull.Value
        End If

        params(9) = New SqlParameter("@ord", SqlDbType.Int)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = ord

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsQuoteLabour", params)
        Return CLng(ds.Tables(0).Rows(0)("Id"))
    End Function
    ''' <summary>
    ''' Saves one equipment line and returns its Id. It takes the same rate, minimum-hire and
    ''' start-date handling as save_LabourItem, plus a HireType and two attachment strings.
    ''' </summary>
    Public Shared Function save_EquipmentItem(Id As Int64, CivilProjectsQuoteID As Integer, MachineID As Integer, HireType As Integer, StartDate As Object, Qty As Decimal, Price As Decimal, RateType As Integer, MinHire As Integer, MinHireRateType As Integer, AttachmentIds As String, AttachmentSizeIds As String, ord As Integer) As Int64
        Dim params() As SqlParameter = New SqlParameter(12) {}

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@CivilProjectsQuoteID", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CivilProjectsQuoteID

        params(2) = New SqlParameter("@MachineID", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = MachineID

        params(3) = New SqlParameter("@Price", SqlDbType.Decimal)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Price

        params(4) = New SqlParameter("@Qty", SqlDbType.Decimal)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = Qty

        params(5) = New SqlParameter("@RateType", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = RateType

        params(6) = New SqlParameter("@MinHire", SqlDbType.Decimal)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = MinHire

        params(7) = New SqlParameter("@MinHireRateType", SqlDbType.Decimal)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = MinHireRateType

        ' Same Nothing-to-DBNull mapping as in save_LabourItem, for the same reason.
        params(8) = New SqlParameter("@StartDate", SqlDbType.DateTime)
        params(8).Direction = ParameterDirection.Input
        If StartDate IsNot Nothing Then
            params(8).Value = StartDate
        Else
            params(8).Value = DBNull.Value
        End If

        params(9) = New SqlParameter("@HireType", SqlDbType.Int)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = HireType

        ' Both attachment strings go through exactly as given, as single VarChar values. Any list
        ' format inside them is read by save_CivilProjectsQuoteEquipment. This method does no
        ' Nothing-to-NULL mapping for them.
        params(10) = New SqlParameter("@AttachmentIds", SqlDbType.VarChar)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = AttachmentIds

        params(11) = New SqlParameter("@AttachmentSizeIds", SqlDbType.VarChar)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = AttachmentSizeIds

        params(12) = New SqlParameter("@ord", SqlDbType.Int)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = ord

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsQuoteEquipment", params)
        ' Same read-back as the other item saves: column "Id", first row, first table, and an
        ' exception if no row comes back.
        Return CLng(ds.Tables(0).Rows(0)("Id"))
    End Function
    ''' <summary>
    ''' Saves the quote header and returns its ID. GST, GSTPercent, SubAmount and Total are stored
    ''' as passed and are not recomputed here, so callers must send figures that agree with each
    ''' other.
    ''' </summary>
    Public Shared Function Save(Id As Integer, QuoteNumber As String, ExpiryDate As Object, Status As Integer, CustomerId As Integer, CustomerContactId As Integer, SiteAddressId As Integer, SalesPersonID As Integer, PONumber As String, WorkRequired As String, Notes As String, userId As Integer, GST As Decimal, GSTPercent As Decimal, SubAmount As Decimal, Total As Decimal, NotePlain As String) As Integer
        Dim params() As SqlParameter = New SqlParameter(16) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@QuoteNumber", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = QuoteNumber

        ' ExpiryDate is an Object so that Nothing can be sent as SQL NULL.
        params(2) = New SqlParameter("@ExpiryDate", SqlDbType.DateTime)
        params(2).Direction = ParameterDirection.Input
        If ExpiryDate IsNot Nothing Then
            params(2).Value = ExpiryDate
        Else
            params(2).Value = DBNull.Value
        End If

        params(3) = New SqlParameter("@Status", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = Status

        ' CustomerId is sent as given, with no zero-to-NULL mapping, unlike the contact, site and
        ' salesperson ids below.
        params(4) = New SqlParameter("@CustomerID", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = CustomerId

        params(5) = New SqlParameter("@CustomerContactID", SqlDbType.Int)
        params(5).Direction = ParameterDirection.Input
        ' Ids of zero or below are read as "none" and sent as NULL. For example, 0 becomes
        ' DBNull.Value and 17 stays 17. IIf evaluates both branches and returns Object, which is
        ' why a DBNull and an Integer can share one expression.
        params(5).Value = IIf(CustomerContactId > 0, CustomerContactId, DBNull.Value)

        params(6) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = IIf(SiteAddressId > 0, SiteAddressId, DBNull.Value)

        params(7) = New SqlParameter("@PONumber", SqlDbType.VarChar)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = PONumber

        params(8) = New SqlParameter("@SalesPersonID", SqlDbType.Int)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = IIf(SalesPersonID > 0, SalesPersonID, DBNull.Value)

        ' The free-text fields use NVarChar so that Unicode text is kept, while QuoteNumber and
        ' PONumber use VarChar.
        params(9) = New SqlParameter("@WorkRequired", SqlDbType.NVarChar)
        params(9).Direction = ParameterDirection.Input
        params(9).Value = WorkRequired

        params(10) = New SqlParameter("@Notes", SqlDbType.NVarChar)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = Notes

        params(11) = New SqlParameter("@userId", SqlDbType.Int)
        params(11).Direction = ParameterDirection.Input
        params(11).Value = userId

        params(12) = New SqlParameter("@GST", SqlDbType.Decimal)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = GST

        params(13) = New SqlParameter("@GSTPercent", SqlDbType.Decimal)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = GSTPercent

        params(14) = New SqlParameter("@SubAmount", SqlDbType.Decimal)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = SubAmount

        params(15) = New SqlParameter("@Total", SqlDbType.Decimal)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = Total

        params(16) = New SqlParameter("@NotePlain", SqlDbType.NVarChar)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = NotePlain

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_CivilProjectsQuote", params)
        ' This read uses the column name "ID". CInt narrows the value to Integer, so an ID above
        ' Integer.MaxValue would overflow here.
        Return CInt(ds.Tables(0).Rows(0)("ID"))
    End Function
    ''' <summary>
    ''' Runs the "Convert2Job" mode for a quote and records the acting user. No result is read back.
    ''' </summary>
    Public Shared Sub convert2Job(Id As Integer, userId As Integer)
        Dim params() As SqlParameter = New SqlParameter(2) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@userId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = userId

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "Convert2Job"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
    End Sub
    ''' <summary>
    ''' Returns the quotes that match a date range and optional filters as the first result table of
    ''' mode "SEARCH". Both dates are always sent.
    ''' </summary>
    Public Shared Function SearchQuote(FromDate As Date, ToDate As Date, Status As Integer, CustomerID As Int64, CustomerContactID As Int64) As DataTable
        Dim params() As SqlParameter = New SqlParameter(5) {}
        params(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FromDate

        params(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ToDate

        params(2) = New SqlParameter("@Status", SqlDbType.SmallInt)
        params(2).Direction = ParameterDirection.Input
        ' -1 is the "any status" value and goes as NULL, while every other value, including 0, is
        ' sent. For example, -1 becomes NULL and 2 stays 2.
        params(2).Value = IIf(Status <> -1, Status, DBNull.Value)

        params(3) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        params(3).Direction = ParameterDirection.Input
        ' For both customer filters, ids of zero or below are sent as NULL.
        params(3).Value = IIf(CustomerID > 0, CustomerID, DBNull.Value)

        params(4) = New SqlParameter("@CustomerContactID", SqlDbType.BigInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = IIf(CustomerContactID > 0, CustomerContactID, DBNull.Value)

        params(5) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = "SEARCH"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Asks the procedure to copy a quote under the given user and returns the new quote's id from
    ''' column "newQuoteId".
    ''' </summary>
    Public Shared Function duplicateQuote(SourceQuoteid As Int64, userId As Integer) As Integer
        Dim params() As SqlParameter = New SqlParameter(2) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SourceQuoteid

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "duplicate_quote"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)

        ' If no row comes back, the method returns 0 instead of throwing, so callers can test for
        ' 0 to detect a failed copy.
        If ds.Tables(0).Rows.Count > 0 Then
            Return CInt(ds.Tables(0).Rows(0)("newQuoteId"))
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the first result table of mode "documents" for the given quote Id.
    ''' </summary>
    Public Shared Function attachments(Id As Int64) As DataTable
        Dim params() As SqlParameter = New SqlParameter(2) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "documents"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return ds.Tables(0)
    End Function

    Public Shared Function refreshByID(quoteid As Long) As DataTable
        Dim params() As SqlParameter = New SqlParameter(1) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = quoteid

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "SEARCH"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Gets the default expiry date from the database through mode "default_expiry_date". CDate
    ''' needs at least one row with a non-null ExpiryDate: an empty table or a DBNull value throws.
    ''' </summary>
    Public Shared Function defaultExpireDate() As Date
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "default_expiry_date"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return CDate(ds.Tables(0).Rows(0)("ExpiryDate"))
    End Function

    ''' <summary>
    ''' Returns the lookup table from mode "pers".
    ''' </summary>
    Public Shared Function getPers() As DataTable
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "pers"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the lookup table from mode "rentalType".
    ''' </summary>
    Public Shared Function rentalType() As DataTable
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "rentalType"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the material type lookup, which supplies the values for save_MaterialItem's
    ''' MaterialTypeId.
    ''' </summary>
    Public Shared Function MaterialType() As DataTable
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "MaterialType"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the miscellaneous price list, which supplies the values for save_MiscItem's
    ''' PriceListMiscID.
    ''' </summary>
    Public Shared Function PriceListMisc() As DataTable
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "PriceListMisc"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return ds.Tables(0)
    End Function
    ''' <summary>
    ''' Returns the unit-of-measure list, which supplies the UOMID values that the material and misc
    ''' saves take.
    ''' </summary>
    Public Shared Function UOMList() As DataTable
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "uom"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Returns the quote status list, whose values are the ones Save and SearchQuote pass as
    ''' Status.
    ''' </summary>
    Public Shared Function getQuoteStatus() As DataTable
        Dim params() As SqlParameter = New SqlParameter(0) {}
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "quote_status"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Return ds.Tables(0)
    End Function
    Public Shared Sub quoteSent(QuoteID As Integer, userId As Integer)
        Dim params() As SqlParameter = New SqlParameter(2) {}
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "quote_sent"

        params(1) = New SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = QuoteID

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
    End Sub
    ''' <summary>
    ''' Runs mode "create_job", a separate mode from convert2Job's "Convert2Job". Here userId is
    ''' sent as BigInt.
    ''' </summary>
    Public Shared Sub createJob(Id As Int64, userId As Integer)
        Dim params() As SqlParameter = New SqlParameter(2) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@userId", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = userId

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "create_job"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
    End Sub
    ''' <summary>
    ''' Returns what ExecuteNonQuery reports, which is the number of rows affected, or -1 when the
    ''' procedure suppresses row counts.
    ''' </summary>
    Public Shared Function DeleteQuote(QuoteID As Int64) As Integer
        Dim params() As SqlParameter = New SqlParameter(1) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "DELETE"

        Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
    End Function
    ''' <summary>
    ''' Runs mode "DELETE_DETAIL" for a quote and returns the rows-affected count in the same way as
    ''' DeleteQuote.
    ''' </summary>
    Public Shared Function DeleteQuoteDetails(QuoteID As Int64) As Integer
        Dim params() As SqlParameter = New SqlParameter(1) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "DELETE_DETAIL"

        Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
    End Function
    ''' <summary>
    ''' Sends a quote id, a string of item ids and a caller-chosen mode to spCivilProjectQuote ahead
    ''' of item saves. The ids string is passed as one VarChar value and is read by the procedure.
    ''' </summary>
    Public Shared Sub BEFORE_SAVE(QuoteID As Int64, QuoteItemIDs As String, mode As String)
        Dim params() As SqlParameter = New SqlParameter(2) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = QuoteItemIDs

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = mode

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
    End Sub
    ''' <summary>
    ''' Loads all result tables for mode "QUOTE_ITEM" as one DataSet. Unlike the other methods here,
    ''' it catches its own errors.
    ''' </summary>
    Public Shared Function GetQuoteItems(QuoteID As Int64) As DataSet
        Try
            Dim params() As SqlParameter = New SqlParameter(1) {}
            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "QUOTE_ITEM"

            params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = QuoteID

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
        Catch ex As Exception
            ' Any failure is logged with its message and stack trace, then shown to the user in a
            ' DevExpress message box. That ties this data method to a WinForms UI thread context.
            Errors.LogError.Write(ex.Message & vbCrLf & ex.StackTrace, ex)
            DevExpress.XtraEditors.XtraMessageBox.Show("System error loading Quote Items.", "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
        ' Reached only after an exception has been handled, so callers must check for Nothing
        ' before using the result.
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the whole DataSet from mode "PRINT", not only its first table, so every result set
    ''' the procedure produces reaches the caller.
    ''' </summary>
    Public Shared Function PrintQuote(QuoteID As Int64) As DataSet
        Dim params() As SqlParameter = New SqlParameter(1) {}
        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "PRINT"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCivilProjectQuote", params)
    End Function
End Class
End Namespace
