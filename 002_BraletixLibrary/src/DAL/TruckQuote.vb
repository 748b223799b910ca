' Data access for truck quotes, their detail lines and the lookups a quote screen needs, all run
' as stored procedures through SqlHelper against ConnectionString. Most shared methods call the
' one procedure Proc_TruckQuote and pick the operation with a mode string, such as "search_2025",
' "CUSTOMER_LIST" or "BULK_DELETE". Saving, detail saving, job creation and printing use their own
' procedures. An instance holds the header fields of one quote; SaveQuote reads them and turns
' zero or unset optional IDs into database NULL. Nothing is cached between calls; each method
' builds its own parameter array and returns the raw DataSet or DataTable.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    ''' <summary>
    ''' Serves two roles: shared methods that wrap the procedures, and an instance whose properties
    ''' carry one quote header into SaveQuote.
    ''' </summary>
    Public Class TruckQuote
        Private m_UserID As Long = 0
        ''' <summary>
        ''' A QuoteID of 0, the default, is what SaveQuote sends for a quote that has no ID yet.
        ''' </summary>
        Private m_QuoteID As Long = 0
        Public Property QuoteStatus As Integer
        Private m_QuoteNumber As String = ""
        Private m_CustomerID As Long = 0
        Private m_CustomerContactID As Long = 0
        Private m_JobName As String = ""
        ''' <summary>
        ''' Backs the QuoteDate property, not a separate booking value.
        ''' </summary>
        Private m_BookingDate As Date
        Private m_isHourly As Boolean = False
        ''' <summary>
        ''' Backs MachineID; SaveQuote sends NULL for it when it is 0 or negative.
        ''' </summary>
        Private m_TruckMachineID As Long
        Private m_MachineQty As Integer = 0
        Private m_HourlyPay As Decimal = 0.0
        Private m_HourlyCharge As Decimal = 0.0
        Private m_Notes As String = ""
        Private m_AdditionInfo As String = ""
        Private m_InternalNotes As String = ""
        Private m_SMSNote As String = ""
        ''' <summary>
        ''' SaveQuote sends NULL for this when it is 0 or negative, so the default 0 means no site
        ''' address.
        ''' </summary>
        Private m_SiteAddressID As Integer

        ''' <summary>
        ''' Sets the order value of one detail line through mode "change_ord". ExecuteScalar is
        ''' used, but its result is thrown away, so the caller gets no confirmation of the change.
        ''' </summary>
        Public Shared Sub change_ord(QuoteDetailID As Integer, ord As Integer)
            Dim ParaMeters(2) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = QuoteDetailID
            ParaMeters(1) = New SqlClient.SqlParameter("@Ord", SqlDbType.Int)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = ord
            ParaMeters(2) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = "change_ord"
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
        End Sub

        ''' <summary>
        ''' Asks the procedure to copy a quote in mode "duplicate_quote" and returns the new ID from
        ''' the "newQuoteId" column of the first row. If the first table has no rows, 0 comes back,
        ''' so callers can test for 0 to tell whether a copy was made.
        ''' </summary>
        Public Shared Function duplicateQuote(SourceQuoteid As Long, userId As Integer) As Integer
            Dim ParaMeters(2) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@QuoteId", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = SourceQuoteid
            ParaMeters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = "duplicate_quote"
            ParaMeters(2) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = userId
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn.Tables(0).Rows.Count > 0 Then
                ' Item returns Object, and the value is converted to Integer on return, so the new
                ' ID must fit in Int32.
                Return dsReturn.Tables(0).Rows.Item(0).Item("newQuoteId")
            Else
                Return 0
            End If
        End Function
        ''' <summary>
        ''' Records in mode "quote_sent" that the quote went out, together with the user who did it.
        ''' ExecuteNonQuery is used and its row count is ignored.
        ''' </summary>
        Public Shared Sub quoteSent(QuoteID As Integer, userId As Integer)
            Dim ParaMeters(2) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = "quote_sent"
            ParaMeters(1) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = QuoteID
            ParaMeters(2) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = userId
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
        End Sub

        ''' <summary>
        ''' Filtered quote search in mode "search_2025". Each optional filter is sent as NULL when
        ''' not set, which leaves it to the procedure to skip that filter. Both dates are always
        ''' sent, so the caller must pass real bounds.
        ''' </summary>
        Public Shared Function SearchQuote(FromDate As Date, ToDate As Date, Status As Integer, CustomerID As Long, CustomerContactID As Long) As DataTable
            Dim ParaMeters(5) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@FromDate", SqlDbType.DateTime)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = FromDate
            ParaMeters(1) = New SqlClient.SqlParameter("@ToDate", SqlDbType.DateTime)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = ToDate
            ParaMeters(2) = New SqlClient.SqlParameter("@Status", SqlDbType.SmallInt)
            ParaMeters(2).Direction = ParameterDirection.Input
            ' -1 is the "any status" sentinel: Status = -1 becomes NULL, while 0 and every other
            ' value are sent as they are. IIf evaluates both branches and returns Object, which is
            ' why DBNull.Value can share a branch with an Integer.
            ParaMeters(2).Value = IIf(Status <> -1, Status, DBNull.Value)
            ParaMeters(3) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.BigInt)
            ParaMeters(3).Direction = ParameterDirection.Input
            ' Unlike Status, 0 and negative customer IDs both mean "no filter", e.g. CustomerID =
            ' 0 becomes NULL and CustomerID = 42 is sent as 42.
            ParaMeters(3).Value = IIf(CustomerID > 0, CustomerID, DBNull.Value)
            ParaMeters(4) = New SqlClient.SqlParameter("@CustomerContactID", SqlDbType.BigInt)
            ParaMeters(4).Direction = ParameterDirection.Input
            ParaMeters(4).Value = IIf(CustomerContactID > 0, CustomerContactID, DBNull.Value)
            ParaMeters(5) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            ParaMeters(5).Direction = ParameterDirection.Input
            ParaMeters(5).Value = "search_2025"
            ' Only the first result table is returned; any further tables the procedure produces
            ' are dropped.
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            Return dsReturn.Tables(0)
        End Function

        ''' <summary>
        ''' Generic list lookup in which the caller supplies the mode string itself, so the caller's
        ''' mode decides which list comes back. userId and Id are always sent, even as 0, and the
        ''' method returns Nothing only when SqlHelper returns no DataSet.
        ''' </summary>
        Public Shared Function getList(mode As String, userId As Integer, Id As Integer) As DataTable
            Dim ParaMeters(2) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = mode
            ParaMeters(1) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = userId
            ParaMeters(2) = New SqlClient.SqlParameter("@Id", SqlDbType.Int)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = Id
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then Return Nothing
            Return dsReturn.Tables(0)
        End Function
        ''' <summary>
        ''' Customer list in mode "CUSTOMER_LIST". A CustomerID of 0 or less is sent as NULL, so one
        ''' method serves both the unfiltered list and a single customer.
        ''' </summary>
        Public Shared Function GetCustomerList(CustomerID As Long) As DataTable
            Dim ParaMeters(1) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            If CustomerID > 0 Then
                ParaMeters(0).Value = CustomerID
            Else
                ParaMeters(0).Value = DBNull.Value
            End If
            ParaMeters(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = "CUSTOMER_LIST"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then Return Nothing
            Return dsReturn.Tables(0)
        End Function

        ''' <summary>
        ''' Quote search by customer and job name in mode "search". Unlike the lookup methods,
        ''' CustomerID is sent even when it is 0, and JobName is sent as given.
        ''' </summary>
        Public Shared Function Search(CustomerID As Long, JobName As String) As DataTable
            Dim ParaMeters(2) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = CustomerID
            ParaMeters(1) = New SqlClient.SqlParameter("@JobName", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = JobName
            ParaMeters(2) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = "search"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then Return Nothing
            Return dsReturn.Tables(0)
        End Function

        ''' <summary>
        ''' Contacts for a customer in mode "CUSTOMER_CONTACT". The same rule applies here: 0 or a
        ''' negative ID becomes NULL.
        ''' </summary>
        Public Shared Function GetCustomerContactList(CustomerID As Long) As DataTable
            Dim ParaMeters(1) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            If CustomerID > 0 Then
                ParaMeters(0).Value = CustomerID
            Else
                ParaMeters(0).Value = DBNull.Value
            End If
            ParaMeters(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = "CUSTOMER_CONTACT"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then Return Nothing
            Return dsReturn.Tables(0)
        End Function

        ''' <summary>
        ''' Site addresses in mode "SITE_ADDRESS_QUOTE". It differs from GetCustomerSiteAddress only
        ''' in the mode string, so which addresses come back is up to the procedure.
        ''' </summary>
        Public Shared Function getQuotedSites(CustomerID As Long) As DataTable
            Dim ParaMeters(1) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            If CustomerID > 0 Then
                ParaMeters(0).Value = CustomerID
            Else
                ParaMeters(0).Value = DBNull.Value
            End If
            ParaMeters(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = "SITE_ADDRESS_QUOTE"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then
                Return Nothing
            Else
                Return dsReturn.Tables(0)
            End If
        End Function
        ''' <summary>
        ''' Site addresses in mode "SITE_ADDRESS". A CustomerID of 0 or less is sent as NULL.
        ''' </summary>
        Public Shared Function GetCustomerSiteAddress(CustomerID As Long) As DataTable
            Dim ParaMeters(1) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            If CustomerID > 0 Then
                ParaMeters(0).Value = CustomerID
            Else
                ParaMeters(0).Value = DBNull.Value
            End If
            ParaMeters(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = "SITE_ADDRESS"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then
                Return Nothing
            Else
                Return dsReturn.Tables(0)
            End If
        End Function

        ''' <summary>
        ''' Machine lookup list in mode "MACHINE"; it sends no filter, only the mode.
        ''' </summary>
        Public Shared Function GetMachineList() As DataTable
            Dim ParaMeters(0) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = "MACHINE"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then Return Nothing
            Return dsReturn.Tables(0)
        End Function
        ''' <summary>
        ''' Dump site list; it sends the mode "DUMPSITE" with no other parameters.
        ''' </summary>
        Public Shared Function GetSumpsiteList() As DataTable
            Dim ParaMeters(0) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = "DUMPSITE"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then Return Nothing
            Return dsReturn.Tables(0)
        End Function

        ''' <summary>
        ''' Removes a material line from a quote in mode "DELETE_MATERIAL". Both IDs come in as Long
        ''' but go out as Int parameters, so they must lie within Int32 range.
        ''' </summary>
        Public Shared Sub deleteDetail(QuoteID As Long, DumpSiteMaterialID As Long)
            Dim ParaMeters(2) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = "DELETE_MATERIAL"
            ParaMeters(1) = New SqlClient.SqlParameter("@DumpSiteMaterialID", SqlDbType.Int)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = DumpSiteMaterialID
            ParaMeters(2) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = QuoteID
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
        End Sub
        ''' <summary>
        ''' Deletes one detail line by its QuoteDetailID in mode "DELETE_EstimationQuoteDetail". The
        ''' Long argument is sent as an Int parameter, so it must fit in Int32.
        ''' </summary>
        Public Shared Sub DELETE_EstimationQuoteDetail(QuoteDetailID As Long)
            Dim ParaMeters(1) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = "DELETE_EstimationQuoteDetail"
            ParaMeters(1) = New SqlClient.SqlParameter("@QuoteDetailID", SqlDbType.Int)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = QuoteDetailID
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
        End Sub
        ''' <summary>
        ''' Turns a quote into truck jobs through its own procedure and returns the "jobcount"
        ''' value. It reads the last result table, not the first, so any earlier tables from the
        ''' procedure are skipped. It returns 0 when no table comes back at all.
        ''' </summary>
        Public Shared Function CreateTruckJobFromQuote(QuoteID As Long, userid As Integer) As Integer
            Dim ParaMeters(1) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = QuoteID
            ParaMeters(1) = New SqlClient.SqlParameter("@User", SqlDbType.Int)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = userid
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote_CreateTruckJob", ParaMeters)
            If dsReturn.Tables.Count > 0 Then
                ' Expects the final result set to hold at least one row with a "jobcount" column;
                ' the Object value is converted to Integer on return.
                Return dsReturn.Tables(dsReturn.Tables.Count - 1).Rows(0).Item("jobcount")
            Else
                Return 0
            End If
        End Function
        ''' <summary>
        ''' Material type lookup in mode "MATERIAL_TYPE", with no filter parameters.
        ''' </summary>
        Public Shared Function GetMaterialTypeList() As DataTable
            Dim ParaMeters(0) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = "MATERIAL_TYPE"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then Return Nothing
            Return dsReturn.Tables(0)
        End Function
        ''' <summary>
        ''' Loads one quote in mode "TRUCK_QUOTE". It returns the whole DataSet rather than one
        ''' table, so callers can read every result set the procedure gives for the quote, such as
        ''' header and lines.
        ''' </summary>
        Public Shared Function getTruckQuote(QuoteID As Long) As DataSet
            Dim ParaMeters(1) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = QuoteID
            ParaMeters(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = "TRUCK_QUOTE"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then
                Return Nothing
            Else
                Return dsReturn
            End If
        End Function

        Public Shared Function refreshByID(quoteid As Long) As DataTable
            Dim ParaMeters(1) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = quoteid
            ParaMeters(1) = New SqlClient.SqlParameter("@mode", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = "search_2025"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            Return dsReturn.Tables(0)
        End Function

        ''' <summary>
        ''' Deletes several quotes in one call in mode "BULK_DELETE". All the IDs travel as one
        ''' VarChar string, so the caller must build that string in the form the procedure splits.
        ''' The user ID is sent with it.
        ''' </summary>
        Public Shared Sub bulkDeleteQuoteByIDs(QuoteIDs As String, UserId As Integer)
            Dim ParaMeters(2) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@Ids", SqlDbType.VarChar)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = QuoteIDs
            ParaMeters(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = "BULK_DELETE"
            ParaMeters(2) = New SqlClient.SqlParameter("@UserID", SqlDbType.Int)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = UserId
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
        End Sub
        ''' <summary>
        ''' Gets the material lines for a quote in mode "GET_BOOKING_MATERIAL" and returns the first
        ''' table, or Nothing if no DataSet comes back.
        ''' </summary>
        Public Shared Function getQuoteDetail(QuoteID As Long) As DataTable
            Dim ParaMeters(1) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = QuoteID
            ParaMeters(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = "GET_BOOKING_MATERIAL"
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Proc_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then
                Return Nothing
            Else
                Return dsReturn.Tables(0)
            End If
        End Function

        ''' <summary>
        ''' Writes a quote header through Save_TruckQuote using the properties of truckbk, and
        ''' returns the procedure's whole DataSet so the caller can read any result the save
        ''' produces. QuoteDate must be set first: the default Date value lies below the range that
        ''' SqlDbType.DateTime accepts.
        ''' </summary>
        Public Shared Function SaveQuote(truckbk As TruckQuote) As DataSet

            Dim ParaMeters(17) As SqlClient.SqlParameter
            ParaMeters(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.BigInt)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = truckbk.QuoteID
            ParaMeters(1) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.BigInt)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = truckbk.CustomerID

            ParaMeters(2) = New SqlClient.SqlParameter("@CustomerContactID", SqlDbType.BigInt)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = truckbk.CustomerContactID

            ParaMeters(3) = New SqlClient.SqlParameter("@JobName", SqlDbType.VarChar)
            ParaMeters(3).Direction = ParameterDirection.Input
            ParaMeters(3).Value = truckbk.JobName

            ParaMeters(4) = New SqlClient.SqlParameter("@QuoteDate", SqlDbType.DateTime)
            ParaMeters(4).Direction = ParameterDirection.Input
            ParaMeters(4).Value = truckbk.QuoteDate

            ParaMeters(5) = New SqlClient.SqlParameter("@QuoteNumber", SqlDbType.VarChar)
            ParaMeters(5).Direction = ParameterDirection.Input
            ParaMeters(5).Value = truckbk.QuoteNumber

            ParaMeters(6) = New SqlClient.SqlParameter("@isHourly", SqlDbType.Bit)
            ParaMeters(6).Direction = ParameterDirection.Input
            ParaMeters(6).Value = truckbk.isHourly

            ParaMeters(7) = New SqlClient.SqlParameter("@MachineID", SqlDbType.BigInt)
            ParaMeters(7).Direction = ParameterDirection.Input
            ' MachineID 0 or less means no machine and is sent as NULL, e.g. 0 becomes NULL and 7
            ' is sent as 7.
            If truckbk.MachineID > 0 Then
                ParaMeters(7).Value = truckbk.MachineID
            Else
                ParaMeters(7).Value = DBNull.Value
            End If

            ParaMeters(8) = New SqlClient.SqlParameter("@MachineQty", SqlDbType.Int)
            ParaMeters(8).Direction = ParameterDirection.Input
            ParaMeters(8).Value = truckbk.MachineQty

            ParaMeters(9) = New SqlClient.SqlParameter("@HourlyPay", SqlDbType.Decimal)
            ParaMeters(9).Direction = ParameterDirection.Input
            ' HourlyPay is always sent, even for a non-hourly quote, where it goes as its current
            ' value, 0 by default.
            ParaMeters(9).Value = truckbk.HourlyPay

            ParaMeters(10) = New SqlClient.SqlParameter("@HourlyCharge", SqlDbType.Decimal)
            ParaMeters(10).Direction = ParameterDirection.Input
            ' HourlyCharge only counts for hourly quotes, so a non-hourly quote sends NULL here
            ' whatever the property holds.
            If truckbk.isHourly Then
                ParaMeters(10).Value = truckbk.HourlyCharge
            Else
                ParaMeters(10).Value = DBNull.Value
            End If

            ParaMeters(11) = New SqlClient.SqlParameter("@Notes", SqlDbType.VarChar)
            ParaMeters(11).Direction = ParameterDirection.Input
            ParaMeters(11).Value = truckbk.Notes

            ParaMeters(12) = New SqlClient.SqlParameter("@UserID", SqlDbType.BigInt)
            ParaMeters(12).Direction = ParameterDirection.Input
            ParaMeters(12).Value = truckbk.UserID
            ParaMeters(13) = New SqlClient.SqlParameter("@SMSNote", SqlDbType.VarChar)
            ParaMeters(13).Direction = ParameterDirection.Input
            ParaMeters(13).Value = truckbk.SMSNote
            ParaMeters(14) = New SqlClient.SqlParameter("@SiteAddressID", SqlDbType.Int)
            ParaMeters(14).Direction = ParameterDirection.Input
            ' The test here is <= 0, matching the > 0 tests on the other optional IDs: 0 and
            ' negatives go as NULL.
            If truckbk.SiteAddressID <= 0 Then
                ParaMeters(14).Value = DBNull.Value
            Else
                ParaMeters(14).Value = truckbk.SiteAddressID
            End If
            ParaMeters(15) = New SqlClient.SqlParameter("@AdditionInfo", SqlDbType.VarChar)
            ParaMeters(15).Direction = ParameterDirection.Input
            ParaMeters(15).Value = truckbk.AdditionInfo
            ' InternalNotes is the only header text sent as NVarChar; the other notes go as
            ' VarChar.
            ParaMeters(16) = New SqlClient.SqlParameter("@InternalNotes", SqlDbType.NVarChar)
            ParaMeters(16).Direction = ParameterDirection.Input
            ParaMeters(16).Value = truckbk.InternalNotes

            ParaMeters(17) = New SqlClient.SqlParameter("@QuoteStatus", SqlDbType.Int)
            ParaMeters(17).Direction = ParameterDirection.Input
            ParaMeters(17).Value = truckbk.QuoteStatus


            ' A different procedure from the Proc_TruckQuote mode calls, so it takes no @mode
            ' parameter.
            Dim dsReturn As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "Save_TruckQuote", ParaMeters)
            If dsReturn Is Nothing Then
                Return Nothing
            Else
                Return dsReturn
            End If
        End Function
        ''' <summary>
        ''' Inserts or updates one quote detail line through TruckQuote_SaveDetail. Optional values
        ''' are sent as NULL when unset: TruckType and MachineID when 0 or less, and the two rates
        ''' when the nullable has no value. ExecuteScalar's result is discarded, so the caller
        ''' learns nothing about the saved line.
        ''' </summary>
        Public Shared Sub Save_Detail(QuoteID As Integer, QuoteDetailID As Integer, QuoteType As Integer, TruckType As Integer, MaterialTypeID As Integer, QuoteRateCMTRS As Double, UOM As Integer, UserID As Integer, Note As String, MachineID As Integer, WorkDesc As String, TruckTrailerRate As Decimal?, TandemRate As Decimal?, ord As Integer)
            Dim ParaMeters(12) As SqlClient.SqlParameter

            ParaMeters(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = QuoteID

            ParaMeters(1) = New SqlClient.SqlParameter("@QuoteDetailID", SqlDbType.Int)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = QuoteDetailID


            ParaMeters(2) = New SqlClient.SqlParameter("@TruckWorkDescription", SqlDbType.NVarChar)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = WorkDesc

            ParaMeters(3) = New SqlClient.SqlParameter("@TruckType", SqlDbType.Int)
            ParaMeters(3).Direction = ParameterDirection.Input
            If TruckType > 0 Then
                ParaMeters(3).Value = TruckType
            Else
                ParaMeters(3).Value = DBNull.Value
            End If

            ParaMeters(4) = New SqlClient.SqlParameter("@MaterialTypeID", SqlDbType.Int)
            ParaMeters(4).Direction = ParameterDirection.Input
            ParaMeters(4).Value = MaterialTypeID


            ' The Double rate is sent in a Decimal parameter, so it is converted when the command
            ' runs.
            ParaMeters(5) = New SqlClient.SqlParameter("@QuoteRateCMTRS", SqlDbType.Decimal)
            ParaMeters(5).Direction = ParameterDirection.Input
            ParaMeters(5).Value = QuoteRateCMTRS

            ParaMeters(6) = New SqlClient.SqlParameter("@UOM", SqlDbType.Int)
            ParaMeters(6).Direction = ParameterDirection.Input
            ParaMeters(6).Value = UOM

            ParaMeters(7) = New SqlClient.SqlParameter("@UserID", SqlDbType.Int)
            ParaMeters(7).Direction = ParameterDirection.Input
            ParaMeters(7).Value = UserID


            ' Size 255 sets the parameter length for Note; longer text is cut to that length by
            ' SqlClient.
            ParaMeters(8) = New SqlClient.SqlParameter("@Note", SqlDbType.VarChar, 255)
            ParaMeters(8).Direction = ParameterDirection.Input
            ParaMeters(8).Value = Note

            ParaMeters(9) = New SqlClient.SqlParameter("@MachineID", SqlDbType.Int)
            ParaMeters(9).Direction = ParameterDirection.Input
            If MachineID > 0 Then
                ParaMeters(9).Value = MachineID
            Else
                ParaMeters(9).Value = DBNull.Value
            End If

            ParaMeters(10) = New SqlClient.SqlParameter("@TruckTrailerRate", SqlDbType.Decimal)
            ParaMeters(10).Direction = ParameterDirection.Input
            ' A nullable with no value becomes NULL, while an explicit 0 is sent as 0, so "no
            ' rate" and "zero rate" stay distinct.
            If TruckTrailerRate.HasValue Then
                ParaMeters(10).Value = TruckTrailerRate.Value
            Else
                ParaMeters(10).Value = DBNull.Value
            End If

            ParaMeters(11) = New SqlClient.SqlParameter("@TandemRate", SqlDbType.Decimal)
            ParaMeters(11).Direction = ParameterDirection.Input
            If TandemRate.HasValue Then
                ParaMeters(11).Value = TandemRate.Value
            Else
                ParaMeters(11).Value = DBNull.Value
            End If
            ' ord is sent with every save, so callers must supply the line's order here as well as
            ' through change_ord.
            ParaMeters(12) = New SqlClient.SqlParameter("@ord", SqlDbType.Int)
            ParaMeters(12).Direction = ParameterDirection.Input
            ParaMeters(12).Value = ord
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "TruckQuote_SaveDetail", ParaMeters)

        End Sub
        ''' <summary>
        ''' Gets print and email data for a quote from rptPrintTruckQuote and renames the first
        ''' table "TruckQuote", so consumers can find it by that name. Any exception is thrown again
        ''' to the caller.
        ''' </summary>
        Public Shared Function getPrintQuoteDataNavision(QuoteID As Long) As DataTable
            Try
                'Print Quote  && Email quote to customer
                Dim ParaMeters(0) As SqlClient.SqlParameter
                ' The Long QuoteID is sent as an Int parameter, so it must fit in Int32.
                ParaMeters(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
                ParaMeters(0).Direction = ParameterDirection.Input
                ParaMeters(0).Value = QuoteID
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptPrintTruckQuote", ParaMeters)
                ds.Tables(0).TableName = "TruckQuote"
                Return ds.Tables(0)
            Catch ex As Exception

                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Same as getPrintQuoteDataNavision except that it reads from rptPrintTruckQuoteNormal;
        ''' the first table gets the same "TruckQuote" name, so either result can be bound the same
        ''' way.
        ''' </summary>
        Public Shared Function getPrintQuoteDataNonNavision(QuoteID As Long) As DataTable
            Try
                'Print Quote  && Email quote to customer
                Dim ParaMeters(0) As SqlClient.SqlParameter
                ParaMeters(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
                ParaMeters(0).Direction = ParameterDirection.Input
                ParaMeters(0).Value = QuoteID
                Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "rptPrintTruckQuoteNormal", ParaMeters)
                ds.Tables(0).TableName = "TruckQuote"
                Return ds.Tables(0)
            Catch ex As Exception

                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Saves the job-creation details for one quote line through TruckQuote_CreateJobDetail,
        ''' with quantity, dump site, notes and the three money values. Only DumpSiteID has a NULL
        ''' rule, sent as NULL when it is 0 or less; every other value is sent as given, including
        ''' zero amounts.
        ''' </summary>
        Public Shared Sub Save_Detail_CreateJob(QuoteID As Integer, QuoteDetailID As Integer, UserID As Integer, MachineQty As Integer, DumpSiteID As Integer, SMSNote As String, JobNote As String, TipFee As Decimal, DBuyBackPrice As Decimal, DCharge As Decimal)
            Dim ParaMeters(9) As SqlClient.SqlParameter

            ParaMeters(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int)
            ParaMeters(0).Direction = ParameterDirection.Input
            ParaMeters(0).Value = QuoteID

            ParaMeters(1) = New SqlClient.SqlParameter("@QuoteDetailID", SqlDbType.Int)
            ParaMeters(1).Direction = ParameterDirection.Input
            ParaMeters(1).Value = QuoteDetailID

            ParaMeters(2) = New SqlClient.SqlParameter("@UserID", SqlDbType.Int)
            ParaMeters(2).Direction = ParameterDirection.Input
            ParaMeters(2).Value = UserID

            ParaMeters(3) = New SqlClient.SqlParameter("@MachineQty", SqlDbType.Int)
            ParaMeters(3).Direction = ParameterDirection.Input
            ParaMeters(3).Value = MachineQty

            ParaMeters(4) = New SqlClient.SqlParameter("@DumpSiteID", SqlDbType.Int)
            ParaMeters(4).Direction = ParameterDirection.Input
            If DumpSiteID > 0 Then
                ParaMeters(4).Value = DumpSiteID
            Else
                ParaMeters(4).Value = DBNull.Value
            End If

            ' The two notes get fixed sizes, 255 for SMSNote and 1024 for JobNote, and longer text
            ' is cut to those lengths.
            ParaMeters(5) = New SqlClient.SqlParameter("@SMSNote", SqlDbType.VarChar, 255)
            ParaMeters(5).Direction = ParameterDirection.Input
            ParaMeters(5).Value = SMSNote

            ParaMeters(6) = New SqlClient.SqlParameter("@JobNote", SqlDbType.VarChar, 1024)
            ParaMeters(6).Direction = ParameterDirection.Input
            ParaMeters(6).Value = JobNote

            ParaMeters(7) = New SqlClient.SqlParameter("@TipFee", SqlDbType.Decimal)
            ParaMeters(7).Direction = ParameterDirection.Input
            ParaMeters(7).Value = TipFee


            ParaMeters(8) = New SqlClient.SqlParameter("@DBuyBackPrice", SqlDbType.Decimal)
            ParaMeters(8).Direction = ParameterDirection.Input
            ParaMeters(8).Value = DBuyBackPrice

            ParaMeters(9) = New SqlClient.SqlParameter("@DCharge", SqlDbType.Decimal)
            ParaMeters(9).Direction = ParameterDirection.Input
            ParaMeters(9).Value = DCharge

            ' The scalar result is ignored, as in Save_Detail.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.StoredProcedure, "TruckQuote_CreateJobDetail", ParaMeters)

        End Sub
        ''' <summary>
        ''' Header properties below are plain get and set wrappers over the fields above, and
        ''' SaveQuote reads them.
        ''' </summary>
        Public Property UserID() As Long
            Get
                Return m_UserID
            End Get
            Set(value As Long)
                m_UserID = value
            End Set
        End Property

        Public Property QuoteID() As Long
            Get
                Return m_QuoteID
            End Get
            Set(value As Long)
                m_QuoteID = value
            End Set
        End Property


        Public Property QuoteNumber() As String
            Get
                Return m_QuoteNumber
            End Get
            Set(value As String)
                m_QuoteNumber = value
            End Set
        End Property
        Public Property CustomerID() As Long
            Get
                Return m_CustomerID
            End Get
            Set(value As Long)
                m_CustomerID = value
            End Set
        End Property

        Public Property CustomerContactID() As Long
            Get
                Return m_CustomerContactID
            End Get
            Set(value As Long)
                m_CustomerContactID = value
            End Set
        End Property


        Public Property JobName() As String
            Get
                Return m_JobName
            End Get
            Set(value As String)
                m_JobName = value
            End Set
        End Property

        Public Property QuoteDate() As Date
            Get
                Return m_BookingDate
            End Get
            Set(value As Date)
                m_BookingDate = value
            End Set
        End Property

        Public Property isHourly() As Boolean
            Get
                Return m_isHourly
            End Get
            Set(value As Boolean)
                m_isHourly = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes m_TruckMachineID; SaveQuote treats 0 or less as no machine.
        ''' </summary>
        Public Property MachineID() As Long
            Get
                Return m_TruckMachineID
            End Get
            Set(value As Long)
                m_TruckMachineID = value
            End Set
        End Property

        Public Property MachineQty() As Integer
            Get
                Return m_MachineQty
            End Get
            Set(value As Integer)
                m_MachineQty = value
            End Set
        End Property
        Public Property HourlyPay() As Decimal
            Get
                Return m_HourlyPay
            End Get
            Set(value As Decimal)
                m_HourlyPay = value
            End Set
        End Property

        ''' <summary>
        ''' Kept even for non-hourly quotes, but SaveQuote only sends it when isHourly is True.
        ''' </summary>
        Public Property HourlyCharge() As Decimal
            Get
                Return m_HourlyCharge
            End Get
            Set(value As Decimal)
                m_HourlyCharge = value
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return m_Notes
            End Get
            Set(value As String)
                m_Notes = value
            End Set
        End Property

        Public Property AdditionInfo() As String
            Get
                Return m_AdditionInfo
            End Get
            Set(value As String)
                m_AdditionInfo = value
            End Set
        End Property

        Public Property InternalNotes() As String
            Get
                Return m_InternalNotes
            End Get
            Set(value As String)
                m_InternalNotes = value
            End Set
        End Property
        Public Property SMSNote() As String
            Get
                Return m_SMSNote
            End Get
            Set(value As String)
                m_SMSNote = value
            End Set
        End Property
        ''' <summary>
        ''' SaveQuote sends NULL when this is 0 or less.
        ''' </summary>
        Public Property SiteAddressID() As Integer
            Get
                Return m_SiteAddressID
            End Get
            Set(value As Integer)
                m_SiteAddressID = value
            End Set
        End Property
    End Class
End Namespace
