' Wraps the crane-quote stored procedures through SqlHelper from Microsoft.ApplicationBlocks.Data.
' Each shared function fills an SqlParameter array, runs one procedure against ConnectionString
' and returns a key from the first row, a DataTable, a whole DataSet or a row count. Most reads,
' deletes, copying and lookups go through the single procedure spCraneQuote, and the @mode string
' picks which branch of it runs. Quote headers and line items are written by save_CraneQuote and
' save_CraneQuoteItem, and jobs are made by spCreateCraneJobFromQuote. The class keeps no state
' between calls, so each method stands alone.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Braletix.Library.Errors

Namespace DAL
''' <summary>
''' Holds only shared functions, so callers use it without an instance. Optional keys are mostly
''' sent as NULL when zero or less, so callers pass 0 for "none" rather than Nothing.
''' </summary>
Public Class CraneQuote
    ''' <summary>
    ''' Writes one quote line item through save_CraneQuoteItem and returns the Id column of the
    ''' first row the procedure sends back. Optional foreign keys of zero or less, nullable decimals
    ''' without a value, and blank GUID strings all go to the database as NULL. If the procedure
    ''' returns no row, Rows(0) throws.
    ''' </summary>
    Public Shared Function save_QuoteItem(Id As Long, CraneQuoteId As Integer, AccountId As String, ClassCodeId As Integer, ItemDate As Object,
                                         Description As String, Qty As Double, Price As Double, UOM As Integer, CostCodeId As Integer,
                                          PayRate As Decimal?, Tipfee As Decimal?, DumpsiteId As Integer, SourceId As Integer, SourceType As Integer, DisplayOrder As Integer, priceDiscount As Decimal, MachineID As Integer, incFuelLevy As Boolean, FuelLevyPercent As Decimal, id1 As String, parentid As String) As Long

        ' VB sizes arrays by upper bound, so 21 gives 22 slots, indexes 0 to 21, one per
        ' stored-procedure argument.
        Dim params(21) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        ' Id is sent as given, so zero is passed as 0 and not mapped to NULL; the procedure
        ' decides what a given Id means.
        params(0).Value = Id

        params(1) = New SqlParameter("@CraneQuoteId", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = CraneQuoteId

        params(2) = New SqlParameter("@AccountId", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        ' AccountId is a String compared with a number, so VB converts the text to a number first:
        ' "12" passes and is sent, "0" or "-3" sends NULL. A non-numeric string raises a
        ' conversion exception here.
        If AccountId > 0 Then
            params(2).Value = AccountId
        Else
            params(2).Value = DBNull.Value
        End If

        params(3) = New SqlParameter("@ClassCodeId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        ' A key of zero or less is treated as "no class code"; for example ClassCodeId = 0 sends
        ' NULL.
        If ClassCodeId > 0 Then
            params(3).Value = ClassCodeId
        Else
            params(3).Value = DBNull.Value
        End If

        params(4) = New SqlParameter("@ItemDate", SqlDbType.DateTime, 8)
        params(4).Direction = ParameterDirection.Input
        ' Only Nothing maps to NULL; any other value, including DBNull.Value, must be convertible
        ' by CDate or the call throws before reaching the database.
        If ItemDate Is Nothing Then
            params(4).Value = DBNull.Value
        Else
            params(4).Value = CDate(ItemDate)
        End If

        params(5) = New SqlParameter("@Description", SqlDbType.NVarChar)
        params(5).Direction = ParameterDirection.Input
        ' No size is given for the NVarChar, so SqlClient infers it from the string's length.
        params(5).Value = Description

        params(6) = New SqlParameter("@Qty", SqlDbType.Decimal)
        params(6).Direction = ParameterDirection.Input
        ' Qty and Price arrive as Double and are converted by SqlClient to the Decimal parameter
        ' type.
        params(6).Value = Qty

        params(7) = New SqlParameter("@Price", SqlDbType.Decimal)
        params(7).Direction = ParameterDirection.Input
        params(7).Value = Price

        params(8) = New SqlParameter("@UOM", SqlDbType.Int)
        params(8).Direction = ParameterDirection.Input
        ' Same zero-or-less to NULL rule as the other optional keys.
        If UOM > 0 Then
            params(8).Value = UOM
        Else
            params(8).Value = DBNull.Value
        End If

        params(9) = New SqlParameter("@CostCodeId", SqlDbType.Int)
        params(9).Direction = ParameterDirection.Input
        If CostCodeId > 0 Then
            params(9).Value = CostCodeId
        Else
            params(9).Value = DBNull.Value
        End If

        params(10) = New SqlParameter("@PayRate", SqlDbType.Decimal)
        params(10).Direction = ParameterDirection.Input
        ' Unlike the id fields, a PayRate of 0 is sent as 0; only a nullable without a value
        ' becomes NULL.
        If PayRate.HasValue Then
            params(10).Value = PayRate.Value
        Else
            params(10).Value = DBNull.Value
        End If

        params(11) = New SqlParameter("@Tipfee", SqlDbType.Decimal)
        params(11).Direction = ParameterDirection.Input
        ' Tipfee follows the same rule as PayRate: an empty nullable gives NULL, zero is kept.
        If Tipfee.HasValue Then
            params(11).Value = Tipfee.Value
        Else
            params(11).Value = DBNull.Value
        End If

        params(12) = New SqlParameter("@DumpsiteId", SqlDbType.Int)
        params(12).Direction = ParameterDirection.Input
        ' DumpsiteId of zero or less sends NULL.
        If DumpsiteId > 0 Then
            params(12).Value = DumpsiteId
        Else
            params(12).Value = DBNull.Value
        End If

        params(13) = New SqlParameter("@SourceId", SqlDbType.Int)
        params(13).Direction = ParameterDirection.Input
        ' SourceId, SourceType and DisplayOrder are sent as given, zero included, with no NULL
        ' mapping.
        params(13).Value = SourceId

        params(14) = New SqlParameter("@SourceType", SqlDbType.Int)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = SourceType


        params(15) = New SqlParameter("@DisplayOrder", SqlDbType.Int)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = DisplayOrder

        params(16) = New SqlParameter("@priceDiscount", SqlDbType.Decimal)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = priceDiscount


        params(17) = New SqlParameter("@MachineID", SqlDbType.Int)
        params(17).Direction = ParameterDirection.Input
        ' MachineID is sent as given even when zero, unlike DumpsiteId and CostCodeId.
        params(17).Value = MachineID


        params(18) = New SqlParameter("@incFuelLevy", SqlDbType.Bit)
        params(18).Direction = ParameterDirection.Input
        params(18).Value = incFuelLevy


        params(19) = New SqlParameter("@FuelLevyPercent", SqlDbType.Decimal)
        params(19).Direction = ParameterDirection.Input
        params(19).Value = FuelLevyPercent


        params(20) = New SqlParameter("@id1", SqlDbType.UniqueIdentifier)
        params(20).Direction = ParameterDirection.Input
        ' id1 must not be Nothing, since Trim is called on it; blank or whitespace-only text sends
        ' NULL, and any other text must be GUID format or New Guid throws FormatException.
        If id1.Trim.Length > 0 Then
            params(20).Value = New Guid(id1)
        Else
            params(20).Value = DBNull.Value
        End If

        params(21) = New SqlParameter("@parentid", SqlDbType.UniqueIdentifier)
        params(21).Direction = ParameterDirection.Input
        ' parentid follows the same rules as id1: not Nothing, blank gives NULL, otherwise it must
        ' parse as a GUID.
        If parentid.Trim.Length > 0 Then
            params(21).Value = New Guid(parentid)
        Else
            params(21).Value = DBNull.Value
        End If


        ' SqlHelper opens the connection, runs the procedure and returns every result set in a
        ' DataSet.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_CraneQuoteItem", params)
        ' The column value comes back as Object and is converted to Long on return.
        Return ds.Tables(0).Rows(0)("Id")

    End Function

    ''' <summary>
    ''' Saves the quote header through save_CraneQuote and returns the ID column of the first
    ''' returned row as an Integer. Date arguments are Objects so callers can pass Nothing for "no
    ''' date".
    ''' </summary>
    Public Shared Function Save(Id As Integer, QuoteNumber As String, ExpiryDate As Object, JobDate As Object, Status As Integer, InternalJobNo As String,
                        PONumber As String, DepotId As Integer, SalesPersonId As Integer, CustomerId As Integer,
                        CustomerContactId As Integer, SiteAddressId As Integer, SiteAddressContactId As Integer, WorkRequired As String,
                        Comments As String, Notes As String, isTraffic As Boolean, isLiftStudy As Boolean,
                        isLiftGear As Boolean, isNightShift As Boolean, isWHS As Boolean, SubAmount As Double,
                        GSTPercent As Double, GST As Double, Total As Double, userId As Integer, FuelLevy As Decimal,
                        SafetyNotes As String, FleetNotes As String, OperatorNotes As String, isSetupComplete As Boolean,
                        isStartOnSite As Boolean, isChargeLiftStudy As Boolean, isSilica As Boolean) As Integer

        ' 34 slots, indexes 0 to 33.
        Dim params(33) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id

        params(1) = New SqlParameter("@QuoteNumber", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = QuoteNumber

        params(2) = New SqlParameter("@QuoteExpiry", SqlDbType.DateTime)
        params(2).Direction = ParameterDirection.Input
        ' Unlike save_QuoteItem, the value is passed raw without CDate, so SqlClient must be able
        ' to convert whatever object is given; Nothing sends NULL.
        If Not ExpiryDate Is Nothing Then
            params(2).Value = ExpiryDate
        Else
            params(2).Value = DBNull.Value
        End If

        params(3) = New SqlParameter("@JobDate", SqlDbType.DateTime)
        params(3).Direction = ParameterDirection.Input
        If Not JobDate Is Nothing Then
            params(3).Value = JobDate
        Else
            params(3).Value = DBNull.Value
        End If

        params(4) = New SqlParameter("@Status", SqlDbType.Int)
        params(4).Direction = ParameterDirection.Input
        ' Status is sent as given, zero included.
        params(4).Value = Status


        params(5) = New SqlParameter("@InternalJobNo", SqlDbType.VarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = InternalJobNo


        params(6) = New SqlParameter("@PONumber", SqlDbType.VarChar)
        params(6).Direction = ParameterDirection.Input
        params(6).Value = PONumber

        params(7) = New SqlParameter("@DepotId", SqlDbType.Int)
        params(7).Direction = ParameterDirection.Input
        ' IIf evaluates both branches and returns Object, which lets an Integer or DBNull.Value
        ' share one expression; a DepotId of 0 sends NULL.
        params(7).Value = IIf(DepotId > 0, DepotId, DBNull.Value)

        params(8) = New SqlParameter("@SalesPersonId", SqlDbType.Int)
        params(8).Direction = ParameterDirection.Input
        params(8).Value = IIf(SalesPersonId > 0, SalesPersonId, DBNull.Value)

        params(9) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
        params(9).Direction = ParameterDirection.Input
        ' CustomerId is always sent as given, even 0, whereas the contact id beside it becomes
        ' NULL when zero or less.
        params(9).Value = CustomerId

        params(10) = New SqlParameter("@CustomerContactID", SqlDbType.Int, 4)
        params(10).Direction = ParameterDirection.Input
        params(10).Value = IIf(CustomerContactId > 0, CustomerContactId, DBNull.Value)

        params(11) = New SqlParameter("@SiteAddressId", SqlDbType.Int, 4)
        params(11).Direction = ParameterDirection.Input
        ' SiteAddressId is sent as given; only the site contact id gets the NULL mapping.
        params(11).Value = SiteAddressId

        params(12) = New SqlParameter("@SiteAddressContactId", SqlDbType.Int, 4)
        params(12).Direction = ParameterDirection.Input
        params(12).Value = IIf(SiteAddressContactId > 0, SiteAddressContactId, DBNull.Value)

        params(13) = New SqlParameter("@WorkRequired", SqlDbType.NVarChar)
        params(13).Direction = ParameterDirection.Input
        params(13).Value = WorkRequired

        params(14) = New SqlParameter("@Comments", SqlDbType.NVarChar)
        params(14).Direction = ParameterDirection.Input
        params(14).Value = Comments

        params(15) = New SqlParameter("@Notes", SqlDbType.NVarChar)
        params(15).Direction = ParameterDirection.Input
        params(15).Value = Notes

        ' The array order differs from the argument order here, which does not matter because
        ' SqlClient binds stored-procedure parameters by name.
        params(16) = New SqlParameter("@userId", SqlDbType.Int, 4)
        params(16).Direction = ParameterDirection.Input
        params(16).Value = userId

        params(17) = New SqlParameter("@isTraffic", SqlDbType.Bit)
        params(17).Direction = ParameterDirection.Input
        params(17).Value = isTraffic

        params(18) = New SqlParameter("@isLiftStudy", SqlDbType.Bit)
        params(18).Direction = ParameterDirection.Input
        params(18).Value = isLiftStudy

        params(19) = New SqlParameter("@isLiftGear", SqlDbType.Bit)
        params(19).Direction = ParameterDirection.Input
        params(19).Value = isLiftGear

        params(20) = New SqlParameter("@isNightShift", SqlDbType.Bit)
        params(20).Direction = ParameterDirection.Input
        params(20).Value = isNightShift

        params(21) = New SqlParameter("@isWHS", SqlDbType.Bit)
        params(21).Direction = ParameterDirection.Input
        params(21).Value = isWHS

        params(22) = New SqlParameter("@SubAmount", SqlDbType.Decimal)
        params(2).Direction = ParameterDirection.Input
        params(22).Value = SubAmount

        ' GSTPercent, GST and Total are taken from the caller as they are; nothing here derives
        ' GST from SubAmount and GSTPercent or checks that they agree.
        params(23) = New SqlParameter("@GSTPercent", SqlDbType.Decimal)
        params(23).Direction = ParameterDirection.Input
        params(23).Value = GSTPercent

        params(24) = New SqlParameter("@GST", SqlDbType.Decimal)
        params(24).Direction = ParameterDirection.Input
        params(24).Value = GST

        params(25) = New SqlParameter("@Total", SqlDbType.Decimal)
        params(25).Direction = ParameterDirection.Input
        params(25).Value = Total

        params(26) = New SqlParameter("@FuelLevy", SqlDbType.Decimal)
        params(26).Direction = ParameterDirection.Input
        params(26).Value = FuelLevy

        params(27) = New SqlParameter("@SafetyNotes", SqlDbType.NVarChar)
        params(27).Direction = ParameterDirection.Input
        params(27).Value = SafetyNotes

        params(28) = New SqlParameter("@FleetNotes", SqlDbType.NVarChar)
        params(28).Direction = ParameterDirection.Input
        params(28).Value = FleetNotes

        params(29) = New SqlParameter("@OperatorNotes", SqlDbType.NVarChar)
        params(29).Direction = ParameterDirection.Input
        params(29).Value = OperatorNotes

        params(30) = New SqlParameter("@isSetupComplete", SqlDbType.Bit)
        params(30).Direction = ParameterDirection.Input
        params(30).Value = isSetupComplete

        params(31) = New SqlParameter("@isStartOnSite", SqlDbType.Bit)
        params(31).Direction = ParameterDirection.Input
        params(31).Value = isStartOnSite

        params(32) = New SqlParameter("@isChargeLiftStudy", SqlDbType.Bit)
        params(32).Direction = ParameterDirection.Input
        params(32).Value = isChargeLiftStudy

        params(33) = New SqlParameter("@isSilica", SqlDbType.Bit)
        params(33).Direction = ParameterDirection.Input
        params(33).Value = isSilica

        ' The procedure must return at least one row with an ID column, otherwise Rows(0) throws.
        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "save_CraneQuote", params)
        Return ds.Tables(0).Rows(0)("ID")
    End Function

    ''' <summary>
    ''' Searches quotes by date range plus optional status, customer and contact filters, using the
    ''' SEARCH mode of spCraneQuote, and returns the first result table.
    ''' </summary>
    Public Shared Function SearchQuote(ByVal FromDate As DateTime, ByVal ToDate As DateTime, ByVal Status As Integer, ByVal CustomerID As Long, ByVal CustomerContactID As Long) As DataTable
        Dim params(5) As SqlParameter


        params(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        ' FromDate and ToDate are always sent; there is no NULL option for the date range.
        params(0).Value = FromDate

        params(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ToDate


        params(2) = New SqlParameter("@Status", SqlDbType.SmallInt)
        params(2).Direction = ParameterDirection.Input
        ' -1 is the "any status" marker: Status = -1 sends NULL, while Status = 0 is sent as a
        ' real filter value of 0.
        params(2).Value = IIf(Status <> -1, Status, DBNull.Value)

        params(3) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        params(3).Direction = ParameterDirection.Input
        ' Customer and contact ids of zero or less send NULL, so 0 means "any customer".
        params(3).Value = IIf(CustomerID > 0, CustomerID, DBNull.Value)

        params(4) = New SqlParameter("@CustomerContactID", SqlDbType.BigInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = IIf(CustomerContactID > 0, CustomerContactID, DBNull.Value)


        params(5) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = "SEARCH"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        Return ds.Tables(0)
    End Function


    ''' <summary>
    ''' Copies a quote through the duplicate_quote mode and returns the new quote's id from the
    ''' newQuoteId column, or 0 when the procedure returns no row.
    ''' </summary>
    Public Shared Function duplicateQuote(SourceQuoteid As Long, userId As Integer) As Integer

        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = SourceQuoteid


        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "duplicate_quote"

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        ' The user id goes with the copy request alongside the source quote id.
        params(2).Value = userId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        ' An empty first table yields 0, which callers can read as "no copy made"; the first table
        ' itself must exist.
        If ds.Tables(0).Rows.Count > 0 Then
            Return ds.Tables(0).Rows(0)("newQuoteId")
        Else
            Return 0
        End If

    End Function


    ''' <summary>
    ''' Lists documents for one quote through the documents mode and returns the first result table.
    ''' </summary>
    Public Shared Function attachments(ByVal Id As Long) As DataTable
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = Id


        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "documents"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        Return ds.Tables(0)
    End Function

    Public Shared Function refreshByID(quoteid As Long) As DataTable
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = quoteid


        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "SEARCH"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Asks spCraneQuote for the default quote expiry through the default_expiry_date mode and
    ''' takes the ExpiryDate column of the first row.
    ''' </summary>
    Public Shared Function defaultExpireDate() As Date
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "default_expiry_date"

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        ' Throws if no row comes back or if the column cannot be converted to Date.
        Return ds.Tables(0).Rows(0)("ExpiryDate")
    End Function

    Public Shared Function getAsset(ByVal ids As String, ByVal QuoteId As Integer) As DataTable
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "assettype"

        params(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ids

        params(2) = New SqlParameter("@Id", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = QuoteId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        Return ds.Tables(0)
    End Function

    Public Shared Function getExistingAttachents(ByVal QuoteId As Integer) As DataTable
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "exist_attachment"


        params(1) = New SqlParameter("@id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = QuoteId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        Return ds.Tables(0)
    End Function

    Public Shared Function getAttachments(ByVal MachineId As Integer, ByVal customerId As Integer) As DataTable
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "attachment"


        params(1) = New SqlParameter("@id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = MachineId

        params(2) = New SqlParameter("@customerId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = customerId

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Generic lookup: the caller chooses the spCraneQuote mode by string and gets back its first
    ''' result table.
    ''' </summary>
    Public Shared Function getList(mode As String, Optional id As Integer = 0) As DataTable
        Dim params(1) As SqlParameter
        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = mode

        params(1) = New SqlParameter("@id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        ' When omitted, id defaults to 0 and is sent as 0, not NULL.
        params(1).Value = id

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Creates jobs from a quote through spCreateCraneJobFromQuote for the given date range and
    ''' returns the jobcount column of the first row, or 0 when no result set comes back.
    ''' </summary>
    Public Shared Function createJob(QuoteId As Long, userId As Integer, fromdate As Date, toDate As Date) As Integer
        Dim params(13) As SqlParameter

        params(0) = New SqlParameter("@QuoteId", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteId

        params(1) = New SqlParameter("@userId", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        ' The Integer userId is widened to match the BigInt parameter.
        params(1).Value = userId

        params(2) = New SqlParameter("@fromDate", SqlDbType.Date)
        params(2).Direction = ParameterDirection.Input
        ' SqlDbType.Date keeps only the calendar date, so any time of day in fromdate or toDate is
        ' dropped.
        params(2).Value = fromdate

        params(3) = New SqlParameter("@toDate", SqlDbType.Date)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = toDate

        Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCreateCraneJobFromQuote", params)
        ' Only the presence of a result set is checked here; when one is returned it must hold at
        ' least one row for Rows(0) to succeed.
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0).Rows(0)("jobcount")
        Else
            Return 0
        End If


    End Function

    ''' <summary>
    ''' Deletes a quote through the DELETE mode of spCraneQuote and returns ExecuteNonQuery's
    ''' affected-row count, which SQL Server reports as -1 when the procedure runs with NOCOUNT on.
    ''' </summary>
    Public Shared Function DeleteQuote(QuoteID As Long) As Integer

        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "DELETE"

        Return SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)


    End Function


    ''' <summary>
    ''' Same call shape as DeleteQuote but with mode DELETE_DETAIL; which rows go is decided by the
    ''' procedure, and the return value is the affected-row count.
    ''' </summary>
    Public Shared Function DeleteQuoteDetails(QuoteID As Long) As Integer

        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "DELETE_DETAIL"

        Return SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)


    End Function


    Public Shared Sub BEFORE_SAVE(QuoteID As Long, QuoteItemIDs As String)

        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        ' The string is passed through untouched, so its format must match what the procedure
        ' parses.
        params(1).Value = QuoteItemIDs


        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "BEFORE_SAVE"

        Call SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)

    End Sub


    ''' <summary>
    ''' Loads a quote's items through the QUOTE_ITEM mode and returns the full DataSet. Any
    ''' exception is caught here, so callers must check for Nothing instead of handling errors
    ''' themselves.
    ''' </summary>
    Public Shared Function GetQuoteItems(QuoteID As Long) As DataSet
        Try
            Dim params(1) As SqlParameter

            params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = "QUOTE_ITEM"

            params(1) = New SqlParameter("@Id", SqlDbType.BigInt)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = QuoteID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)
        Catch ex As Exception
            ' The message and stack trace are written to the error log before the user sees
            ' anything, so the detail survives even though the dialog shows only a general text.
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)

            ' A modal DevExpress dialog is shown from this data method, so it blocks until the
            ' user clicks OK.
            DevExpress.XtraEditors.XtraMessageBox.Show("System error loading Quote Items.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Reached only after the catch block; a successful call has already returned.
        Return Nothing
    End Function

    ''' <summary>
    ''' Fetches print data for a quote through the PRINT mode and returns every result set the
    ''' procedure yields, not just the first table as most other readers here do.
    ''' </summary>
    Public Shared Function PrintQuote(QuoteID As Long) As DataSet

        Dim params(1) As SqlParameter


        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "PRINT"

        Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spCraneQuote", params)


    End Function

End Class
End Namespace
