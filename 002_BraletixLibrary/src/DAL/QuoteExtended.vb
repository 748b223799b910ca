Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports Braletix.Library.Errors

Namespace DAL
Public Class QuoteExtended

    ''' <summary>
    ''' Sets the ordering value of one quote item through mode change_ord. ExecuteScalar's return
    ''' value is discarded, so the caller gets no confirmation, and any SQL error propagates as an
    ''' exception.
    ''' </summary>
    Public Shared Sub change_ord(ByVal QuoteItemID As Integer, ByVal ord As Integer)
        ' In VB the array bound is the highest index, so params(2) holds three slots (0 to 2), and
        ' each one is filled before the call. The same rule sizes every array below, for example
        ' params(5) for six parameters.
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.Int, 0)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteItemID

        params(1) = New SqlParameter("@Ord", SqlDbType.Int, 0)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ord

        ' The procedure tells change_ord from the other operations only by this @mode text, so the
        ' literal must match its branch exactly.
        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "change_ord"

        SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params)

    End Sub


    ''' <summary>
    ''' Status -1 and IDs of 0 or below mean "no filter" and go as DBNull. Both dates are always
    ''' sent.
    ''' </summary>
    Public Shared Function SearchQuote(ByVal FromDate As Date, ByVal ToDate As Date, Status As Integer,
                                       CustomerID As Long, CustomerContactID As Long) As DataTable
        ' Six slots, indexes 0 to 5, one for each filter plus @mode.
        Dim params(5) As SqlParameter

        params(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = FromDate

        params(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = ToDate

        params(2) = New SqlParameter("@Status", SqlDbType.SmallInt)
        params(2).Direction = ParameterDirection.Input
        ' IIf evaluates both branches and returns Object, so either the boxed Status or DBNull is
        ' assigned. Only -1 is treated as "no filter": Status 0 is still sent as 0, unlike the ID
        ' filters below, where 0 means no filter.
        params(2).Value = IIf(Status <> -1, Status, DBNull.Value)

        params(3) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        params(3).Direction = ParameterDirection.Input
        ' Example: CustomerID 42 is sent as 42, and CustomerID 0 or -5 is sent as DBNull.
        params(3).Value = IIf(CustomerID > 0, CustomerID, DBNull.Value)

        params(4) = New SqlParameter("@CustomerContactID", SqlDbType.BigInt)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = IIf(CustomerContactID > 0, CustomerContactID, DBNull.Value)

        params(5) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(5).Direction = ParameterDirection.Input
        params(5).Value = "SEARCH"


        ' Only the first result table is returned; a result with no tables throws here.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params).Tables(0)
    End Function


    ''' <summary>
    ''' Copies a quote through mode duplicate_quote, passing userId with the request. It returns the
    ''' new quote's ID from column newQuoteId of the first row of the first result table.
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
        params(2).Value = userId


        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params)
        ' An empty first table returns 0 instead of throwing. A DBNull newQuoteId makes CInt
        ' throw, and so does a value beyond the Integer range, even though the source ID is a
        ' Long.
        If ds.Tables(0).Rows.Count > 0 Then
            Return CInt(ds.Tables(0).Rows(0).Item("newQuoteId"))
        Else
            Return 0
        End If
    End Function

    Public Shared Function refreshByID(quoteid As Long) As DataTable
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = quoteid

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "SEARCH"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params).Tables(0)
    End Function

    ''' <summary>
    ''' Reads the default expiry date for quotes from column ExpiryDate, through mode
    ''' default_expiry_date, with no other input.
    ''' </summary>
    Public Shared Function defaultExpireDate() As Date
        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "default_expiry_date"

        ' Expects at least one row. An empty result throws, and a DBNull ExpiryDate makes CDate
        ' throw.
        Return CDate(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params).Tables(0).Rows(0).Item("ExpiryDate"))
    End Function


    ''' <summary>
    ''' Unlike most methods here, this runs parameterised text SQL against the Quote table instead
    ''' of calling a procedure. QuoteID is an Integer here, while other methods take quote IDs as
    ''' Long.
    ''' </summary>
    Public Shared Function getQuoteExternalId(QuoteID As Integer) As String
        Dim params(0) As SqlParameter
        ' Size 4 is the byte width of an int column, matching SqlDbType.Int.
        params(0) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID
        Dim qItemList As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select ExternalID from Quote where QuoteID=@QuoteID", params)
        ' The DBNull check runs before ToString, so a null ExternalID gives String.Empty, the same
        ' as a missing quote.
        If qItemList.Tables(0).Rows.Count > 0 AndAlso Not DBNull.Value.Equals(qItemList.Tables(0).Rows(0).Item("ExternalID")) Then
            Return qItemList.Tables(0).Rows(0).Item("ExternalID").ToString
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns the first table of mode users, a lookup list with no filter parameters.
    ''' </summary>
    Public Shared Function getQuoteUsers() As DataTable

        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "users"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first table of mode QUOTE_TYPES. Like the other lookup methods, it throws if the
    ''' procedure returns no table.
    ''' </summary>
    Public Shared Function getQuoteItemTypes() As DataTable

        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "QUOTE_TYPES"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params).Tables(0)
    End Function

    ''' <summary>
    ''' Returns the first table of mode quote_status, the list of statuses a quote can take.
    ''' </summary>
    Public Shared Function getQuoteStatus() As DataTable

        Dim params(0) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = "quote_status"

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params).Tables(0)
    End Function

    ''' <summary>
    ''' The SQL text is built by appending QuoteId.ToString, and no parameter array is passed
    ''' (Nothing). Example: QuoteId 15 gives "select QuoteNumber from Quote where QuoteId=15".
    ''' </summary>
    Public Shared Function getQuoteNumber(QuoteId As Long) As String
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select QuoteNumber from Quote where QuoteId=" & QuoteId.ToString, Nothing)
        If ds.Tables(0).Rows.Count > 0 Then
            ' A missing quote gives an empty string. A DBNull QuoteNumber makes CStr throw
            ' instead.
            Return CStr(ds.Tables(0).Rows(0).Item("QuoteNumber"))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Changes one quote's status through spChangeQuoteStatus, sending the quote, the acting user
    ''' and the target status ID.
    ''' </summary>
    Public Shared Sub changeQuoteStatus(QuoteID As Integer, newStatusId As Integer, userId As Integer, quoteType As String)
        Dim params(3) As SqlParameter

        params(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(0).Direction = ParameterDirection.Input
        ' Here @mode carries the caller's quoteType, so the branch taken depends on that string
        ' rather than a fixed mode.
        params(0).Value = quoteType

        ' @Id is sent as Int here, while most QuoteFunctions calls send quote IDs as BigInt.
        params(1) = New SqlParameter("@Id", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = QuoteID

        params(2) = New SqlParameter("@userId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = userId

        params(3) = New SqlParameter("@newStatusId", SqlDbType.Int)
        params(3).Direction = ParameterDirection.Input
        params(3).Value = newStatusId

        ' No result is read; success is only the absence of an exception.
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "spChangeQuoteStatus", params)
    End Sub

    ''' <summary>
    ''' Turns a quote into bookings through CreateBookingFromQuote, passing the user and the
    ''' internal job number text. It returns the generated booking IDs as a single string.
    ''' </summary>
    Public Shared Function CreateBookingFromQuote_normal(QuoteID As Long, userid As Integer, InternalJobNumber As String) As String
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@QuoteID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@userid", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = userid

        params(2) = New SqlParameter("@InternalJobNumber", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = InternalJobNumber

        'get from the last table, first row
        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "CreateBookingFromQuote", params)
        ' Both count checks come first, so an empty result gives String.Empty instead of an index
        ' error. The generated booking IDs come back as one string.
        If ds.Tables.Count > 0 AndAlso ds.Tables(ds.Tables.Count - 1).Rows.Count > 0 Then
            ' Example: with three result sets, Tables.Count - 1 = 2 reads the third table. A
            ' DBNull in generatedBookingIds turns into an empty string through ToString, so the
            ' caller sees the same result as with no rows.
            Return ds.Tables(ds.Tables.Count - 1).Rows(0).Item("generatedBookingIds").ToString
        Else
            Return String.Empty
        End If
    End Function


    ''' <summary>
    ''' Adds a crane job for one quote item to an existing booking. Nothing is returned, and errors
    ''' propagate.
    ''' </summary>
    Public Shared Sub createBookingFromQuote_crane(BookingID As Long, QuoteItemId As Long, userId As Integer)
        ' Three slots, one each for booking, quote item and user.
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = BookingID

        params(1) = New SqlParameter("@QuoteItemId", SqlDbType.BigInt)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = QuoteItemId

        params(2) = New SqlParameter("@userId", SqlDbType.BigInt)
        params(2).Direction = ParameterDirection.Input
        ' userId is an Integer sent as BigInt; the widening keeps every value.
        params(2).Value = userId

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "CreateCraneJobFromQuote", params)
    End Sub

    Public Shared Function DeleteQuote(QuoteID As Long) As Integer
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "DELETE"

        ' Returns the ExecuteNonQuery row count. That is -1 if the procedure turns row counting
        ' off, so callers should not treat -1 as failure.
        Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params)
    End Function

    Public Shared Function DeleteQuoteDetails(QuoteID As Long) As Integer
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "DELETE_DETAIL"

        ' Clears the quote's detail rows through mode DELETE_DETAIL and returns the row count,
        ' like DeleteQuote.
        Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params)
    End Function
    Public Shared Sub BEFORE_SAVE(QuoteID As Long, QuoteItemIDs As String)
        Dim params(2) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@Ids", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = QuoteItemIDs

        params(2) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = "BEFORE_SAVE"

        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params)
    End Sub

    ''' <summary>
    ''' Loads all item data for a quote through mode QUOTE_ITEM and returns the whole DataSet, so
    ''' callers choose which tables to read.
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

            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params)

        Catch ex As Exception
            ' Errors are logged and shown to the user here, then Nothing is returned. Callers must
            ' check for Nothing rather than catch.
            LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
            ' The user sees only fixed text, and the exception message and stack trace go to
            ' LogError alone. This call shows a Windows Forms dialog from the data layer.
            DevExpress.XtraEditors.XtraMessageBox.Show("System error loading Quote Items.", "Error", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
        ' Reached only after the Catch block runs, because a successful call returns from inside
        ' the Try.
        Return Nothing
    End Function


    ''' <summary>
    ''' Fetches the print data for one quote through mode PRINT.
    ''' </summary>
    Public Shared Function PrintQuote(QuoteID As Long) As DataSet

        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "PRINT"


        ' Returns the whole DataSet because the print output may span several tables.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params)
    End Function

    Public Shared Function createCraneJobFromQuote_Init(QuoteID As Long) As DataSet
        Dim params(1) As SqlParameter

        params(0) = New SqlParameter("@Id", SqlDbType.BigInt)
        params(0).Direction = ParameterDirection.Input
        params(0).Value = QuoteID

        params(1) = New SqlParameter("@mode", SqlDbType.VarChar)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = "load_quote"

        ' Calls spCreateCraneJobFromQuote with mode load_quote. This is a different procedure from
        ' CreateCraneJobFromQuote used by createBookingFromQuote_crane.
        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spCreateCraneJobFromQuote", params)

    End Function

End Class
End Namespace
