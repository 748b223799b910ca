' Data-access helpers for dockets: each shared function fills an array of SqlParameter objects,
' runs a stored procedure or a parameterised text query through SqlHelper.ExecuteDataset against
' Utils.ConnectionString, and reshapes the DataSet into a DataSet, DataTable, DataRow, scalar or
' Nothing. Most of the refresh and report calls go through the same Docket_ManageDocket procedure,
' and a @Mode string chooses the operation; spDocketScreen and rptRCTI are also called with a
' @Mode value. The methods share no state beyond the connection string, so they can be called in
' any order and independently of one another. Error handling differs by method: the SelectAll and
' rate lookups log through LogError.Write and return Nothing or 0, while the Docket_ManageDocket
' wrappers let exceptions reach the caller. Two string helpers build a one-line job address from a
' Booking or SecondCustomer.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors
Imports System.Web.UI
Imports System.Web

Namespace DAL
Partial Public Class DocketExtended


    '*****************************************************************************************************************************************
    ' Get ALL the available Dockets matching the Customer's Supplier Name 
    ' 
    ' <param name="SupplierName"></param>
    ' <returns></returns>
    '*****************************************************************************************************************************************

    Public Shared Function SelectAllDocket_ForManage_BySupplierName(ByVal SupplierName As String) As DataSet

        ' VB array declarations give the upper bound, not the length, so (0) makes a one-element
        ' array; the same rule sizes every parameter array in this file.
        Dim arParams(0) As SqlParameter

        arParams(0) = New SqlParameter("@SupplierName", SqlDbType.NVarChar, 255)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierName
        Dim objDs As DataSet
        Try
            ' Nothing is returned in three distinct cases: a null DataSet, a DataSet with no
            ' tables, or a first table with zero rows. Callers therefore test for Nothing rather
            ' than an empty table, and a caller cannot tell "no dockets for this supplier" apart
            ' from a failed query, because the Catch also ends in Nothing.
            objDs = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ForManage_BySupplierName", arParams)
            ' Return accordingly
            If (objDs Is Nothing) Then
                Return Nothing
            Else
                If (objDs.Tables.Count < 1) Then
                    ' No tables available
                    Return Nothing
                Else
                    If (objDs.Tables(0).Rows.Count < 1) Then
                        ' No rows
                        Return Nothing
                    Else
                        ' Some results
                        Return objDs
                    End If
                End If
            End If
        Catch ex As Exception
            ' The exception is logged with its message and stack trace and is not rethrown, so
            ' control falls to the final Return Nothing.
            LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs Docket_ManageDocket in SEARCH mode over a date range and returns the raw DataSet
    ''' without checking for tables or rows. There is no Try block, so SQL or connection errors
    ''' propagate to the caller.
    ''' </summary>
    Public Overloads Shared Function Docket_ManageDocket(FromDate As Date, ToDate As Date) As DataSet
        ' Upper bound 2 gives three parameters: @Mode, @FromDate and @ToDate.
        Dim parameters(2) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.NVarChar, 255)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "SEARCH"

        parameters(1) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = FromDate

        parameters(2) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = ToDate

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_ManageDocket", parameters)
    End Function

    Public Overloads Shared Function refreshByID(ByVal DocketId As Integer) As DataSet
        Dim parameters(1) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.NVarChar, 255)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "SEARCH"

        parameters(1) = New SqlParameter("@Id", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = DocketId

        Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_ManageDocket", parameters)
    End Function

    ''' <summary>
    ''' Gets the default date for a docket item from spDocketScreen in default_item_date mode,
    ''' passing the caller's received date and the booking. The first row's dateReceived column wins
    ''' when it can be read. Otherwise the method falls back: for example, if the procedure fails
    ''' and dateReceived holds a value, that value comes back unchanged; if dateReceived is empty,
    ''' the current local time is returned.
    ''' </summary>
    Public Shared Function defaultItemDate(ByVal dateReceived As Nullable(Of DateTime), ByVal bookingId As Integer) As DateTime

        Try
            Dim parameters(2) As SqlParameter
            parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            parameters(0).Direction = ParameterDirection.Input
            parameters(0).Value = "default_item_date"

            parameters(1) = New SqlParameter("@dateReceived", SqlDbType.DateTime)
            parameters(1).Direction = ParameterDirection.Input
            ' An empty Nullable is sent as DBNull.Value, so the procedure receives an explicit SQL
            ' NULL rather than a parameter with no value.
            If dateReceived.HasValue = True Then
                parameters(1).Value = dateReceived
            Else
                parameters(1).Value = DBNull.Value
            End If
            parameters(2) = New SqlParameter("@bookingId", SqlDbType.Int)
            parameters(2).Direction = ParameterDirection.Input
            parameters(2).Value = bookingId

            ' @Mode is VarChar with no size given, so SqlClient infers the size from the string it
            ' is assigned.
            Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spDocketScreen", parameters)
            If ds IsNot Nothing Then
                ' Tables(0) is read without checking Tables.Count, so a result with no tables
                ' throws. CDate on a DBNull column also throws. Both exceptions are caught below,
                ' logged, and lead to the fallback instead of reaching the caller.
                If ds.Tables(0).Rows.Count > 0 Then
                    Return CDate(ds.Tables(0).Rows(0)("dateReceived"))
                End If
            End If
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        ' Reached when the procedure returned nothing usable or threw.
        If dateReceived.HasValue = True Then
            Return dateReceived.Value
        Else
            Return Date.Now
        End If

    End Function

    Public Overloads Shared Function Docket_ManageDocket_LoadInvoiceInfo(FromDate As Date, ToDate As Date, DocketIds As String) As DataTable

        Dim parameters(3) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.NVarChar, 255)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "refresh_docket_invoices"

        parameters(1) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = FromDate

        parameters(2) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = ToDate

        parameters(3) = New SqlParameter("@Ids", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = DocketIds

        Dim dsDocket = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_ManageDocket", parameters)
        Return dsDocket.Tables(0)

    End Function

    ''' <summary>
    ''' Looks up one customer through spDocketScreen in customer_info mode and returns the first
    ''' row, or Nothing when there is no table or no row. The DataSet itself is not checked for
    ''' Nothing, and database errors propagate.
    ''' </summary>
    Public Shared Function getCustomerInfo(ByVal customerId As Integer) As DataRow
        Dim parameters(1) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "customer_info"

        parameters(1) = New SqlParameter("@Id", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = customerId

        Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spDocketScreen", parameters)
        If ds.Tables.Count > 0 Then
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function

    Public Overloads Shared Function Docket_ManageDocket_TipFee(FromDate As Date, ToDate As Date, DocketIds As String) As DataTable

        Dim parameters(3) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.NVarChar, 255)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "refresh_tipfees"

        parameters(1) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = FromDate

        parameters(2) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = ToDate

        parameters(3) = New SqlParameter("@Ids", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = DocketIds

        Dim dsDocket = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_ManageDocket", parameters)
        Return dsDocket.Tables(0)

    End Function

    ''' <summary>
    ''' Runs Docket_ManageDocket in print_batch_report mode with the user id, the docket id string
    ''' and a batch number, and returns the first table. No dates are sent in this mode. Errors and
    ''' missing tables propagate as exceptions.
    ''' </summary>
    Public Overloads Shared Function PrintBatchReport(DocketIds As String, userId As Integer, BatchNumber As String) As DataTable

        Dim parameters(3) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.NVarChar, 255)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "print_batch_report"

        parameters(1) = New SqlParameter("@userId", SqlDbType.Int)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = userId

        parameters(2) = New SqlParameter("@Ids", SqlDbType.VarChar)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = DocketIds

        parameters(3) = New SqlParameter("@BatchNumber", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = BatchNumber


        Dim dsDocket = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_ManageDocket", parameters)
        Return dsDocket.Tables(0)

    End Function

    ''' <summary>
    ''' Docket_ManageDocket in refresh_docket_buyback mode. The parameters and result shape are the
    ''' same as the tip-fee and invoice refresh calls.
    ''' </summary>
    Public Overloads Shared Function Docket_ManageDocket_BuyBack(FromDate As Date, ToDate As Date, DocketIds As String) As DataTable

        Dim parameters(3) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.NVarChar, 255)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "refresh_docket_buyback"

        parameters(1) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = FromDate

        parameters(2) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = ToDate

        parameters(3) = New SqlParameter("@Ids", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = DocketIds

        Dim dsDocket = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_ManageDocket", parameters)
        Return dsDocket.Tables(0)

    End Function


    Public Overloads Shared Function Docket_ManageDocket_HasOtherWorkers(FromDate As Date, ToDate As Date, BookingIds As String) As DataTable

        Dim parameters(3) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.NVarChar, 255)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "refresh_has_otherworkers"

        parameters(1) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = FromDate

        parameters(2) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = ToDate

        parameters(3) = New SqlParameter("@Ids", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = BookingIds

        Dim dsDocket = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_ManageDocket", parameters)
        Return dsDocket.Tables(0)

    End Function

    Public Overloads Shared Function Docket_ManageDocket_Recurring(FromDate As Date, ToDate As Date, BookingIds As String) As DataTable

        Dim parameters(3) As SqlParameter
        parameters(0) = New SqlParameter("@Mode", SqlDbType.NVarChar, 255)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "refresh_recurring"

        parameters(1) = New SqlParameter("@FromDate", SqlDbType.DateTime)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = FromDate

        parameters(2) = New SqlParameter("@ToDate", SqlDbType.DateTime)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = ToDate

        parameters(3) = New SqlParameter("@Ids", SqlDbType.VarChar)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = BookingIds

        Dim dsDocket = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_ManageDocket", parameters)
        Return dsDocket.Tables(0)

    End Function
    Public Shared Function NotProcessedRCTIDockets(ByVal docketIds As String) As DataTable

        Dim parameters(6) As SqlParameter

        parameters(0) = New SqlParameter("@Mode", SqlDbType.NVarChar, 255)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = "notprocessdk"

        parameters(1) = New SqlParameter("@DocketIDs", SqlDbType.VarChar)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = docketIds

        Dim dsDocket = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, _
            "rptRCTI", parameters)

        Return dsDocket.Tables(0)

    End Function

    '*****************************************************************************************************************************************
    ' Get ALL the available Dockets matching the Customer's Supplier Name 
    ' 
    ' <param name="SupplierName"></param>
    ' <returns></returns>
    '*****************************************************************************************************************************************

    Public Shared Function SelectAllDocket_ForManage_BySupplierNameDateRange(ByVal SupplierName As String, ByVal fromDate As DateTime, ByVal toDate As DateTime) As DataSet

        ' Same filtering and Nothing-on-empty contract as the supplier-only lookup, restricted
        ' further to a date range sent as @DateFrom and @DateTo, through its own stored procedure.
        Dim arParams(2) As SqlParameter

        arParams(0) = New SqlParameter("@SupplierName", SqlDbType.NVarChar, 255)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierName

        arParams(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = fromDate

        arParams(2) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = toDate


        Dim objDs As DataSet
        Try
            ' As in the other SelectAll methods, a null DataSet, no tables, or an empty first
            ' table all return Nothing, and so does any exception after logging.
            objDs = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ForManage_BySupplierNameDateRange", arParams)
            ' Return accordingly
            If (objDs Is Nothing) Then
                Return Nothing
            Else
                If (objDs.Tables.Count < 1) Then
                    ' No tables available
                    Return Nothing
                Else
                    If (objDs.Tables(0).Rows.Count < 1) Then
                        ' No rows
                        Return Nothing
                    Else
                        ' Some results
                        Return objDs
                    End If
                End If
            End If
        Catch ex As Exception
            LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function


    '*****************************************************************************************************************************************
    ' Get ALL the available Dockets matching the Date Range provided
    ' 
    ' <param name="fromDate"></param>
    ' <param name="toDate"></param>
    ' <returns></returns>
    '*****************************************************************************************************************************************

    Public Shared Function SelectAllDocket_ForManage_ByDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime) As DataSet

        ' Date-range-only variant: two parameters, @DateFrom and @DateTo, with the same
        ' Nothing-for-empty-or-failed behaviour.
        Dim arParams(1) As SqlParameter

        arParams(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 8)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = fromDate

        arParams(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 8)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = toDate


        Dim objDs As DataSet
        Try
            ' The nested checks stop before touching Tables(0) when the DataSet is missing or has
            ' no tables.
            objDs = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ForManage_ByDateRange", arParams)
            ' Return accordingly
            If (objDs Is Nothing) Then
                Return Nothing
            Else
                If (objDs.Tables.Count < 1) Then
                    ' No tables available
                    Return Nothing
                Else
                    If (objDs.Tables(0).Rows.Count < 1) Then
                        ' No rows
                        Return Nothing
                    Else
                        ' Some results
                        Return objDs
                    End If
                End If
            End If
        Catch ex As Exception
            LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns Docket GST Percent
    ''' </summary>
    ''' <param name="DocketID"></param>
    ''' <returns></returns>
    Public Shared Function getDocketGSTPercent(ByVal DocketID As Integer) As Decimal
        ' Reads the GST percent for one docket with an inline parameterised query rather than a
        ' stored procedure. Both a missing docket and a NULL GSTPercent give 0: for example, a
        ' DocketID with no matching row takes the Else branch, and a matching row whose column is
        ' NULL is turned into 0 by isnull in the SQL. Errors are not caught.
        Dim mysqlParameters(0) As SqlParameter
        mysqlParameters(0) = New SqlParameter("@DocketID", SqlDbType.Int, 0)
        mysqlParameters(0).Direction = ParameterDirection.Input
        mysqlParameters(0).Value = DocketID

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select isnull(GSTPercent,0) as GSTPercent from Docket where DocketID=@DocketID", mysqlParameters)
        ' Tables(0) is assumed to exist; a text SELECT always returns a result set, even when it
        ' has no rows.
        If ds.Tables(0).Rows.Count > 0 Then
            Return CDec(ds.Tables(0).Rows(0)("GSTPercent"))
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns All Dockets for Manage which has a valid PO Number or Order#(s) for the given Customer
    ''' </summary>
    ''' <returns>DataSet</returns>
    Public Shared Function SelectAllDocket_ForManage_ByCustomerIDAndOrderNum(ByVal customerID As Integer) As DataSet

        ' Customer lookup with the same Nothing-on-empty contract as the other SelectAll methods,
        ' written as one condition instead of nested Ifs.
        Dim parameters(0) As SqlParameter

        parameters(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = customerID

        Dim objDs As DataSet
        Try
            objDs = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Docket_SelectAll_ForManage_ByCustomerIDAndOrderNum", parameters)
            ' Return accordingly
            If (objDs Is Nothing) OrElse (objDs.Tables.Count < 1) OrElse (objDs.Tables(0).Rows.Count < 1) Then
                Return Nothing
            Else
                Return objDs
            End If
        Catch ex As Exception
            LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds "StreetNum StreetName StreetType, Suburb" from the booking, trimming each part and
    ''' passing the street type through Utils.ToProperCase.
    ''' </summary>
    Public Shared Function ReturnJobAddress(ByVal bookingInfo As Booking) As String
        ' Example:
        '	Returns the Job address as such
        '		StreetNum StreetName StreetType, Suburb
        Try
            ' If bookingInfo or any of the four fields is Nothing, Trim throws. The Catch then
            ' yields an empty string for the whole address, not a partial one.
            Return (bookingInfo.StreetNum.Trim() + " " + bookingInfo.StreetName.Trim() + " " + Utils.ToProperCase(bookingInfo.StreetType.Trim()) + ", " + bookingInfo.Suburb.Trim())
        Catch
            Return String.Empty
        End Try

    End Function

    '*****************************************************************************************************************************************
    ' Getting Machine Rate in the event of the SUPPLIER TYPE being one of the special owned supplier types
    ' 
    ' <param name="SupplierID"></param>
    ' <param name="MachineID"></param>
    ' <param name="isTen"></param>
    ' <returns></returns>
    '***************************************************************************************************************************************** 
    Public Overloads Shared Function getMachineSupplierRateForSpecialSupplierTypes(ByVal SupplierID As Integer, ByVal MachineID As Integer, ByVal isTen As Boolean) As Double

        ' Looks up the supplier rate for a machine through a stored procedure, with @IsTen sent as
        ' a bit flag. The result is read from the Rate column of the first row.
        Dim arParams(2) As SqlParameter

        arParams(0) = New SqlParameter("@SupplierID", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierID

        arParams(1) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = MachineID

        arParams(2) = New SqlParameter("@IsTen", SqlDbType.Bit)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = isTen

        Dim objDs As DataSet
        Try
            objDs = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "getMachineSupplierRateForSpecialSupplierTypes", arParams)
            ' A missing table, a missing row or a DBNull Rate all throw here. The exception is
            ' logged and the method returns 0, so a caller cannot tell a real zero rate from a
            ' failed lookup.
            Return CDbl(objDs.Tables(0).Rows(0)("Rate"))
        Catch ex As Exception
            LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try
        Return 0
    End Function

    Public Shared Function GenerateDocketItems_Refresh(
                                                ByVal BookingId As Integer,
                                                ByVal BpudID As Integer,
                                                ByVal CustomerId As Integer,
                                                ByVal isSecondDocket As Boolean,
                                                ByVal DocketNum As String,
                                                ByVal OrderNum As String,
                                                ByVal SiteAddressId As Integer,
                                                ByVal IDType As Integer,
                                                ByVal ID As Integer,
                                                ByVal PriceListId As Integer,
                                                ByVal Description As String,
                                                ByVal Unit As Nullable(Of Decimal),
                                                ByVal Price As Nullable(Of Decimal),
                                                ByVal PayRate As Nullable(Of Decimal),
                                                ByVal AccountItemID As String,
                                                ByVal UOMId As Nullable(Of Integer),
                                                ByVal machineId As Integer,
                                                ByVal SupplierMachineID As Integer) As DataTable

        ' Upper bound 17 gives eighteen parameters, which are the method's arguments in a
        ' different order. For a stored procedure, SqlClient matches parameters by name, so the
        ' order in this array does not have to follow the procedure's declaration.
        Dim parameters(17) As SqlParameter
        parameters(0) = New SqlParameter("@BookingId", SqlDbType.Int)
        parameters(0).Direction = ParameterDirection.Input
        parameters(0).Value = BookingId

        parameters(1) = New SqlParameter("@BpudID", SqlDbType.Int, 0)
        parameters(1).Direction = ParameterDirection.Input
        parameters(1).Value = BpudID

        parameters(2) = New SqlParameter("@CustomerId", SqlDbType.Int)
        parameters(2).Direction = ParameterDirection.Input
        parameters(2).Value = CustomerId

        parameters(3) = New SqlParameter("@isSecondDocket", SqlDbType.Bit)
        parameters(3).Direction = ParameterDirection.Input
        parameters(3).Value = isSecondDocket

        parameters(4) = New SqlParameter("@DocketNum", SqlDbType.VarChar)
        parameters(4).Direction = ParameterDirection.Input
        parameters(4).Value = DocketNum

        parameters(5) = New SqlParameter("@OrderNum", SqlDbType.VarChar)
        parameters(5).Direction = ParameterDirection.Input
        parameters(5).Value = OrderNum

        parameters(6) = New SqlParameter("@IDType", SqlDbType.Int)
        parameters(6).Direction = ParameterDirection.Input
        parameters(6).Value = IDType

        parameters(7) = New SqlParameter("@ID", SqlDbType.Int)
        parameters(7).Direction = ParameterDirection.Input
        parameters(7).Value = ID

        parameters(8) = New SqlParameter("@PriceListId", SqlDbType.Int)
        parameters(8).Direction = ParameterDirection.Input
        parameters(8).Value = PriceListId

        parameters(9) = New SqlParameter("@In_Description", SqlDbType.NVarChar)
        parameters(9).Direction = ParameterDirection.Input
        parameters(9).Value = Description

        parameters(10) = New SqlParameter("@In_Unit", SqlDbType.Decimal)
        parameters(10).Direction = ParameterDirection.Input
        ' When Unit has no value, the Else branch boxes an empty Nullable, which becomes Nothing.
        ' The parameter then carries no value at all, unlike the DBNull.Value used in
        ' defaultItemDate. Price and PayRate below follow the same pattern.
        If Unit.HasValue Then
            parameters(10).Value = Unit.Value
        Else
            parameters(10).Value = Unit
        End If

        parameters(11) = New SqlParameter("@In_Price", SqlDbType.Decimal)
        parameters(11).Direction = ParameterDirection.Input
        If Price.HasValue Then
            parameters(11).Value = Price.Value
        Else
            parameters(11).Value = Price
        End If

        parameters(12) = New SqlParameter("@In_PayRate", SqlDbType.Decimal)
        parameters(12).Direction = ParameterDirection.Input
        If PayRate.HasValue Then
            parameters(12).Value = PayRate.Value
        Else
            parameters(12).Value = PayRate
        End If

        parameters(13) = New SqlParameter("@In_AccountItemID", SqlDbType.VarChar)
        parameters(13).Direction = ParameterDirection.Input
        parameters(13).Value = AccountItemID

        parameters(14) = New SqlParameter("@In_UOMId", SqlDbType.VarChar)
        parameters(14).Direction = ParameterDirection.Input
        ' A UOMId of 0 or below still takes the Else branch, which boxes it to that same number,
        ' so 0 is sent as 0. Only an absent UOMId leaves the value Nothing.
        If UOMId.HasValue AndAlso UOMId.Value > 0 Then
            parameters(14).Value = UOMId.Value
        Else
            parameters(14).Value = UOMId
        End If

        parameters(15) = New SqlParameter("@siteAddressId", SqlDbType.Int)
        parameters(15).Direction = ParameterDirection.Input
        parameters(15).Value = SiteAddressId

        parameters(16) = New SqlParameter("@in_MachineId", SqlDbType.Int)
        parameters(16).Direction = ParameterDirection.Input
        parameters(16).Value = machineId

        parameters(17) = New SqlParameter("@In_SupplierMachineId", SqlDbType.Int)
        parameters(17).Direction = ParameterDirection.Input
        parameters(17).Value = SupplierMachineID

        ' Returns the first table the procedure produced, or Nothing when it produced none. The
        ' DataSet is not checked for Nothing, and database errors propagate.
        Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "spGenerateDocketItems_Refresh", parameters)
        If ds.Tables.Count > 0 Then
            Return ds.Tables(0)
        Else
            Return Nothing
        End If
    End Function

    '*****************************************************************************************************************************************
    ' Getting Attachments Rate in the event of the SUPPLIER TYPE being one of the special owned supplier types
    ' 
    ' <param name="SupplierID"></param>
    ' <param name="MachineID"></param>
    ' <param name="AttachmentID"></param>
    ' <param name="isTen"></param>
    ' <returns></returns>
    '*****************************************************************************************************************************************  

    Public Overloads Shared Function getAttachmentSupplierRateForSpecialSupplierTypes(ByVal SupplierID As Integer, ByVal MachineID As Integer, ByVal AttachmentID As Integer, ByVal isTen As Boolean) As Double

        ' Attachment counterpart of the machine rate lookup. @AttachmentID is added before
        ' @MachineID, unlike the argument order, but the names are what bind them. A missing row
        ' or a DBNull Rate ends in a logged exception and a 0 result.
        Dim arParams(3) As SqlParameter

        arParams(0) = New SqlParameter("@SupplierID", SqlDbType.Int)
        arParams(0).Direction = ParameterDirection.Input
        arParams(0).Value = SupplierID

        arParams(1) = New SqlParameter("@AttachmentID", SqlDbType.Int, 0)
        arParams(1).Direction = ParameterDirection.Input
        arParams(1).Value = AttachmentID

        arParams(2) = New SqlParameter("@MachineID", SqlDbType.Int, 0)
        arParams(2).Direction = ParameterDirection.Input
        arParams(2).Value = MachineID

        arParams(3) = New SqlParameter("@IsTen", SqlDbType.Bit)
        arParams(3).Direction = ParameterDirection.Input
        arParams(3).Value = isTen

        Dim objDs As DataSet
        Try
            objDs = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "getAttachmentSupplierRateForSpecialSupplierTypes", arParams)
            ' As with the machine rate, any failure reading Rate from the first row leads to 0
            ' after logging.
            Return CDbl(objDs.Tables(0).Rows(0)("Rate"))
        Catch ex As Exception
            LogError.Write(ex.Message + vbCrLf + ex.StackTrace, ex)
        End Try
        Return 0
    End Function

    'this function is to return the job Site Address
    ' It just ret  Suburb and street 
    Public Shared Function ReturnJobAddress_SecondCustomer(ByVal secondCus As SecondCustomer) As String
        ' Example:
        '	Returns the Job address as such
        '		StreetNum StreetName StreetType, Suburb
        Try
            ' Same format and same all-or-nothing behaviour as ReturnJobAddress, but built from a
            ' SecondCustomer: a Nothing object or any Nothing field gives String.Empty.
            Return (secondCus.StreetNum.Trim() + " " + secondCus.StreetName.Trim() + " " + Utils.ToProperCase(secondCus.StreetType.Trim()) + ", " + secondCus.Suburb.Trim())
        Catch
            Return String.Empty
        End Try
    End Function

End Class
End Namespace
