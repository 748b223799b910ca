Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
    Partial Public Class BookingExtended
        Public Shared Function PlanningBoard_ColumnFilterOptions(isAsset As Boolean) As DataTable

            Dim objParams(0) As SqlParameter

            ' Both branches build the same VarChar @Mode parameter and differ only in its text:
            ' True sends "FilterOptions" and False sends "FilterOption_OP". A size of 0 lets
            ' SqlClient take the length from the assigned string.
            If isAsset Then
                objParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
                objParams(0).Direction = ParameterDirection.Input
                objParams(0).Value = "FilterOptions"
            Else
                objParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
                objParams(0).Direction = ParameterDirection.Input
                objParams(0).Value = "FilterOption_OP"
            End If

            ' Only Tables(0) is returned. Any further result sets from the procedure are dropped,
            ' and the code expects at least one result set to exist.
            Dim dsPBFilterOptions As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", objParams)
            Return dsPBFilterOptions.Tables(0)

        End Function

        Public Shared Function PlanningBoard_BypassOptions() As DataTable

            Dim objParams(0) As SqlParameter


            objParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = "BypassWarningOptions"


            Dim dsPBFilterOptions As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", objParams)
            Return dsPBFilterOptions.Tables(0)

        End Function

        ''' <summary>
        ''' Another fixed-mode call to PlanningBoard, this time with "LEGEND". Like the two calls
        ''' above, it returns only the first table of the result.
        ''' </summary>
        Public Shared Function PlanningBoard_GetLegend() As DataTable

            Dim objParams(0) As SqlParameter


            objParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar, 0)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = "LEGEND"


            Dim dsPBFilterOptions As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "PlanningBoard", objParams)
            Return dsPBFilterOptions.Tables(0)

        End Function

        ''' <summary>
        ''' Returns every column of the BookingContactExtended rows whose BookingID equals the given
        ''' id. The result table is empty when no row matches. SaveBookingExtended writes this data
        ''' through Save_BookingContactExtended.
        ''' </summary>
        Public Shared Function getBookingContactExtended(BookingId As Long) As DataTable

            Dim objParams(0) As SqlParameter

            ' BigInt matches the Long argument, so ids above the Int range reach the query without
            ' overflow.
            objParams(0) = New SqlParameter("@BookingId", SqlDbType.BigInt, 0)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = BookingId

            ' This is inline SQL, not a stored procedure, but the id still travels as @BookingId
            ' rather than being joined into the text. The (nolock) table hint reads without
            ' waiting on locks held by other transactions.
            Dim dsBkContact As DataSet = SqlHelper.ExecuteDataset(
                ConnectionString,
                CommandType.Text,
                "Select * from BookingContactExtended (nolock) Where BookingID=@BookingId",
                objParams)
            Return dsBkContact.Tables(0)

        End Function

        ''' <summary>
        ''' Sends every contact and payment field for one booking to Save_BookingContactExtended in
        ''' a single non-query call. Nothing is returned, so the caller learns of a failure only
        ''' through an exception from SqlHelper.
        ''' </summary>
        Public Shared Sub SaveBookingExtended(BookingId As Long, BusinessName As String, IndividualName As String, Position As String, PhoneNumber As String, Email As String, Address1 As String, Address2 As String, PaymentMethod As Integer, CCV As String, ExpiryDate As DateTime?, NameOnCard As String, CardNo As String)

            ' The array has 13 slots, indexes 0 to 12, and each slot is filled below.
            ' Stored-procedure parameters bind by name, so the slot order does not have to follow
            ' the method's argument order. For example, Address1 and Address2 sit in slots 11 and
            ' 12 even though they are the 7th and 8th arguments.
            Dim objParams(12) As SqlParameter

            objParams(0) = New SqlParameter("@BookingId", SqlDbType.BigInt, 0)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = BookingId

            ' The NVarChar parameters are created with no size. SqlClient then takes each length
            ' from the assigned string, so these text fields are not cut short on the client.
            objParams(1) = New SqlParameter("@BusinessName", SqlDbType.NVarChar)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = BusinessName

            objParams(2) = New SqlParameter("@IndividualName", SqlDbType.NVarChar)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = IndividualName

            objParams(3) = New SqlParameter("@Position", SqlDbType.NVarChar)
            objParams(3).Direction = ParameterDirection.Input
            objParams(3).Value = Position

            objParams(4) = New SqlParameter("@PhoneNumber", SqlDbType.NVarChar)
            objParams(4).Direction = ParameterDirection.Input
            objParams(4).Value = PhoneNumber

            objParams(5) = New SqlParameter("@Email", SqlDbType.NVarChar)
            objParams(5).Direction = ParameterDirection.Input
            objParams(5).Value = Email

            ' PaymentMethod is an Integer but is sent as SmallInt, so the value must fit between
            ' -32768 and 32767 for the conversion to succeed.
            objParams(6) = New SqlParameter("@PaymentMethod", SqlDbType.SmallInt)
            objParams(6).Direction = ParameterDirection.Input
            objParams(6).Value = PaymentMethod

            objParams(7) = New SqlParameter("@CCV", SqlDbType.NVarChar)
            objParams(7).Direction = ParameterDirection.Input
            objParams(7).Value = CCV

            objParams(8) = New SqlParameter("@ExpiryDate", SqlDbType.DateTime)
            objParams(8).Direction = ParameterDirection.Input
            ' An empty ExpiryDate is turned into DBNull.Value so that SQL NULL reaches the
            ' procedure. The string arguments get no such mapping and are assigned exactly as
            ' passed.
            If ExpiryDate.HasValue Then
                objParams(8).Value = ExpiryDate.Value
            Else
                objParams(8).Value = DBNull.Value
            End If

            objParams(9) = New SqlParameter("@NameOnCard", SqlDbType.NVarChar)
            objParams(9).Direction = ParameterDirection.Input
            objParams(9).Value = NameOnCard

            objParams(10) = New SqlParameter("@CardNo", SqlDbType.NVarChar)
            objParams(10).Direction = ParameterDirection.Input
            objParams(10).Value = CardNo

            objParams(11) = New SqlParameter("@Address1", SqlDbType.NVarChar)
            objParams(11).Direction = ParameterDirection.Input
            objParams(11).Value = Address1

            objParams(12) = New SqlParameter("@Address2", SqlDbType.NVarChar)
            objParams(12).Direction = ParameterDirection.Input
            objParams(12).Value = Address2


            ' ExecuteNonQuery is used because the procedure is only expected to write. Any
            ' affected-row count it returns is ignored here.
            SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.StoredProcedure, "Save_BookingContactExtended", objParams)

        End Sub

        ''' <summary>
        ''' Clears the tmp_ImportInvoice table with TRUNCATE. This removes all of its rows at once,
        ''' with no filter by user or import.
        ''' </summary>
        Public Shared Sub EmptyImportInvoiceList()

            ' ExecuteScalar runs the statement, and its return value is thrown away. No parameters
            ' are needed, so Nothing is passed for the parameter array.
            SqlHelper.ExecuteScalar(ConnectionString, CommandType.Text, "Truncate table tmp_ImportInvoice", Nothing)
        End Sub

        ''' <summary>
        ''' Runs ImportInvoiceFromExcel in "IMPORT" mode for the given user id and returns the first
        ''' result table.
        ''' </summary>
        Public Shared Function PerformImportInvoiceFromExcel(userid As Integer) As DataTable
            Dim objParams(1) As SqlParameter


            objParams(0) = New SqlParameter("@user", SqlDbType.Int)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = userid

            ' @mode is a VarChar with no size, so its length is taken from the value "IMPORT". The
            ' mode text must match what the procedure checks for.
            objParams(1) = New SqlParameter("@mode", SqlDbType.VarChar)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = "IMPORT"


            Dim dsData As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "ImportInvoiceFromExcel", objParams)
            Return dsData.Tables(0)

        End Function

        ''' <summary>
        ''' Searches bookings by date range. With isDynamic False it calls Booking_Search. With
        ''' isDynamic True it calls GetSearchData and also sends the caller's column list. The whole
        ''' DataSet is returned, so callers can read every result set.
        ''' </summary>
        Public Shared Function Search_ByDateRange(DateFrom As DateTime, DateTo As DateTime, Optional isDynamic As Boolean = False, Optional VisibleColumHeaders As String = "") As DataSet
            Dim sp As String = "Booking_Search"

            ' The procedure name is the only thing isDynamic switches here. The extra @columnList
            ' parameter is added further down under the same flag.
            If isDynamic = True Then
                sp = "GetSearchData"
            End If

            ' A List is used instead of a fixed array because the number of parameters is 3 or 4,
            ' depending on isDynamic. ToArray turns it into the array that SqlHelper expects.
            Dim params As New List(Of SqlParameter)
            Dim objDateFrom As New SqlParameter("@DateFrom", SqlDbType.DateTime, 0)
            objDateFrom.Direction = ParameterDirection.Input
            objDateFrom.Value = DateFrom
            params.Add(objDateFrom)


            Dim objDateTo As New SqlParameter("@DateTo", SqlDbType.DateTime, 0)
            objDateTo.Direction = ParameterDirection.Input
            objDateTo.Value = DateTo
            params.Add(objDateTo)

            ' Every search in this class stamps the call with GlobalApp.UsUserID, read at call
            ' time. Results therefore depend on whoever is signed in when the method runs, not on
            ' an argument.
            Dim user As New SqlParameter("@userId", SqlDbType.Int)
            user.Direction = ParameterDirection.Input
            user.Value = GlobalApp.UsUserID
            params.Add(user)

            ' VisibleColumHeaders goes through unchanged, including its default of "". It is sent
            ' only in dynamic mode, so Booking_Search never receives @columnList.
            If (isDynamic) Then
                ' used in dynamic search
                Dim vhead As New SqlParameter("@columnList", SqlDbType.VarChar)
                vhead.Direction = ParameterDirection.Input
                vhead.Value = VisibleColumHeaders
                params.Add(vhead)
            End If

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                         sp, params.ToArray())

        End Function

        Public Shared Function Search_ByBookingID(bookingID As Integer, Optional isDynamic As Boolean = False, Optional VisibleColumHeaders As String = "") As DataSet
            Dim params As New List(Of SqlParameter)

            Dim sp As String = "Booking_Search"
            If isDynamic = True Then
                sp = "GetSearchData"
            End If

            ' The booking id is sent as Int here, matching this method's Integer argument.
            Dim objBookingID As New SqlParameter("@BookingID", SqlDbType.Int)
            objBookingID.Direction = ParameterDirection.Input
            objBookingID.Value = bookingID
            params.Add(objBookingID)

            Dim user As New SqlParameter("@userId", SqlDbType.Int)
            user.Direction = ParameterDirection.Input
            user.Value = GlobalApp.UsUserID
            params.Add(user)

            If (isDynamic) Then
                ' used in dynamic search
                Dim vhead As New SqlParameter("@columnList", SqlDbType.VarChar)
                vhead.Direction = ParameterDirection.Input
                vhead.Value = VisibleColumHeaders
                params.Add(vhead)
            End If

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        sp, params.ToArray())
        End Function

        Public Shared Function Search_ByInternalJobNumber(ByVal InternalJobNumber As String, LastRowIndex As Integer) As DataSet
            Dim objParams(2) As SqlParameter

            ' No size is given, so the whole job number string is sent. Compare this with the
            ' 20-character limit used for the invoice, docket and order numbers below.
            objParams(0) = New SqlParameter("@InternalJobNumber", SqlDbType.VarChar)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = InternalJobNumber
            objParams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = LastRowIndex

            objParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
        End Function

        ''' <summary>
        ''' Same pattern as the internal job search, with the invoice number as the key.
        ''' LastRowIndex is passed through unchanged.
        ''' </summary>
        Public Shared Function Search_ByInvoiceNum(ByVal InvocieNum As String, LastRowIndex As Integer) As DataSet
            Dim objParams(2) As SqlParameter

            ' The size of 20 caps what is sent. A 25-character value would reach the procedure as
            ' only its first 20 characters.
            objParams(0) = New SqlParameter("@InvoiceNum", SqlDbType.VarChar, 20)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = InvocieNum
            objParams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = LastRowIndex

            objParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
        End Function
        ''' <summary>
        ''' Docket-number search through Booking_Search. It has the same three parameters and the
        ''' same 20-character cap as the invoice search.
        ''' </summary>
        Public Shared Function Search_ByDocketNum(ByVal DocketNum As String, LastRowIndex As Integer) As DataSet
            Dim objParams(2) As SqlParameter

            objParams(0) = New SqlParameter("@DocketNum", SqlDbType.VarChar, 20)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = DocketNum
            objParams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = LastRowIndex

            objParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
        End Function

        ''' <summary>
        ''' Filters by both a customer id and a site address id. The two ids are sent together,
        ''' along with the row index and the current user.
        ''' </summary>
        Public Shared Function Search_byCustomerAndSiteAddressId(ByVal customerId As Integer, ByVal siteAddressId As Integer, LastRowIndex As Integer) As DataSet
            Dim objParams(3) As SqlParameter

            ' For a fixed-length type such as Int, the size of 4 has no effect. The value is
            ' always sent as a 4-byte integer.
            objParams(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 4)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = customerId
            objParams(1) = New SqlParameter("@SiteAddressID", SqlDbType.Int, 4)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = siteAddressId
            objParams(2) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = LastRowIndex

            objParams(3) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(3).Direction = ParameterDirection.Input
            objParams(3).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
        End Function

        ''' <summary>
        ''' Sends every criterion at once. The id lists come from opt as VarChar strings, and the
        ''' dates are optional, so one procedure call covers any combination the caller filled in.
        ''' </summary>
        Public Shared Function Search_AdvancedFind(fromDate As Date?, toDate As Date?, opt As BookingAdvanceFindCriteria, LastRowIndex As Integer) As DataSet
            Dim objParams(8) As SqlParameter
            ' opt is dereferenced with no check, so it must not be Nothing. Each IDs property is
            ' passed as one string rather than split into separate values.
            objParams(0) = New SqlParameter("@CustomerIDs", SqlDbType.VarChar)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = opt.CustomerIDs

            objParams(1) = New SqlParameter("@SupplierIDs", SqlDbType.VarChar)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = opt.SupplierIDs

            objParams(2) = New SqlParameter("@supplierContactIds", SqlDbType.VarChar)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = opt.SupplierContactIDs

            objParams(3) = New SqlParameter("@MachineIDs", SqlDbType.VarChar)
            objParams(3).Direction = ParameterDirection.Input
            objParams(3).Value = opt.MachineIDs

            ' A missing date becomes DBNull.Value, so either end of the range can be left open
            ' independently of the other.
            objParams(4) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
            objParams(4).Direction = ParameterDirection.Input
            If fromDate.HasValue Then
                objParams(4).Value = fromDate.Value
            Else
                objParams(4).Value = DBNull.Value
            End If


            objParams(5) = New SqlParameter("@DateTo", SqlDbType.DateTime)
            objParams(5).Direction = ParameterDirection.Input
            If toDate.HasValue Then
                objParams(5).Value = toDate.Value
            Else
                objParams(5).Value = DBNull.Value
            End If


            objParams(6) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(6).Direction = ParameterDirection.Input
            objParams(6).Value = LastRowIndex

            objParams(7) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(7).Direction = ParameterDirection.Input
            objParams(7).Value = GlobalApp.UsUserID

            ' AttachmentIds fills the last slot, index 8. Because binding is by name, its position
            ' after @userId does not matter to the procedure.
            objParams(8) = New SqlParameter("@AttachmentIds", SqlDbType.VarChar)
            objParams(8).Direction = ParameterDirection.Input
            objParams(8).Value = opt.AttachmentIds

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
        End Function

        ''' <summary>
        ''' Customer order number search, with the same 20-character VarChar cap and the same
        ''' row-index and user parameters as the other number searches.
        ''' </summary>
        Public Shared Function Search_ByCustomerOrderNumber(ByVal CustOrderNum As String, LastRowIndex As Integer) As DataSet
            Dim objParams(2) As SqlParameter

            objParams(0) = New SqlParameter("@CustOrderNum", SqlDbType.VarChar, 20)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = CustOrderNum
            objParams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = LastRowIndex

            objParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
        End Function

        ''' <summary>
        ''' Work order number search through Booking_Search, following the same three-parameter
        ''' pattern.
        ''' </summary>
        Public Shared Function Search_ByWorkOrderNumber(ByVal WorkOrderNumber As String, LastRowIndex As Integer) As DataSet
            Dim objParams(2) As SqlParameter

            objParams(0) = New SqlParameter("@WorkOrderNumber", SqlDbType.VarChar, 20)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = WorkOrderNumber
            objParams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = LastRowIndex

            objParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
        End Function

        ''' <summary>
        ''' Off-hire number search, again with a 20-character cap on the key.
        ''' </summary>
        Public Shared Function Search_ByOffHireNumber(ByVal OffHireNumber As String, LastRowIndex As Integer) As DataSet
            Dim objParams(2) As SqlParameter

            objParams(0) = New SqlParameter("@OffHireNumber", SqlDbType.VarChar, 20)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = OffHireNumber
            objParams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = LastRowIndex

            objParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
        End Function

        ''' <summary>
        ''' Searches by customer abbreviation. The text is sent as given, with no wildcard
        ''' translation, unlike the asset search below.
        ''' </summary>
        Public Shared Function Search_ByCustomerAbbreviation(ByVal custAbbreviation As String, LastRowIndex As Integer) As DataSet
            Dim objParams(2) As SqlParameter

            objParams(0) = New SqlParameter("@CustAbbreviation", SqlDbType.VarChar, 20)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = custAbbreviation
            objParams(1) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = LastRowIndex

            objParams(2) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(2).Direction = ParameterDirection.Input
            objParams(2).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
        End Function

        ''' <summary>
        ''' Combines a required date range with an optional asset pattern. The five parameters are
        ''' always sent, and the asset slot holds either the pattern or DBNull.
        ''' </summary>
        Public Shared Function Search_AssetIDAndDateRange(DateFrom As DateTime, DateTo As DateTime, AssetID As String, LastRowIndex As Integer) As DataSet
            Dim objParams(4) As SqlParameter

            objParams(0) = New SqlParameter("@DateFrom", SqlDbType.DateTime, 0)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = DateFrom

            objParams(1) = New SqlParameter("@DateTo", SqlDbType.DateTime, 0)
            objParams(1).Direction = ParameterDirection.Input
            objParams(1).Value = DateTo

            ' AssetID must not be Nothing, because Length is read straight away. An empty string
            ' is the way to say "any asset", and it is sent as DBNull.
            If AssetID.Length > 0 Then
                ' Each * is turned into %, the SQL LIKE wildcard. For example, "EX*12*" becomes
                ' "EX%12%". Whether the procedure matches with LIKE is decided on the server.
                AssetID = AssetID.Replace("*", "%")

                objParams(2) = New SqlParameter("@AssetID", SqlDbType.VarChar, 0)
                objParams(2).Direction = ParameterDirection.Input
                objParams(2).Value = AssetID
            Else
                objParams(2) = New SqlParameter("@AssetID", SqlDbType.VarChar, 0)
                objParams(2).Direction = ParameterDirection.Input
                objParams(2).Value = DBNull.Value
            End If

            objParams(3) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(3).Direction = ParameterDirection.Input
            objParams(3).Value = LastRowIndex

            objParams(4) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(4).Direction = ParameterDirection.Input
            objParams(4).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                         "Booking_Search", objParams)
        End Function

        ''' <summary>
        ''' The dates arrive as Object, not Date?, so only Nothing is mapped to DBNull. Any other
        ''' value, including a DBNull passed in by the caller, is assigned as is and must be
        ''' convertible to DateTime when the command runs.
        ''' </summary>
        Public Shared Function Search_DumpSiteMaterial(FromDate As Object, ToDate As Object, ByVal CustomerIDs As String, ByVal DumpSiteIDs As String, ByVal DumpSiteMaterialIDs As String, LastRowIndex As Integer) As DataSet
            Try
                Dim objParams(6) As SqlParameter

                objParams(0) = New SqlParameter("@CustomerIDs", SqlDbType.VarChar)
                objParams(0).Direction = ParameterDirection.Input
                objParams(0).Value = CustomerIDs

                objParams(1) = New SqlParameter("@DumpSiteIDs", SqlDbType.VarChar)
                objParams(1).Direction = ParameterDirection.Input
                objParams(1).Value = DumpSiteIDs

                objParams(2) = New SqlParameter("@DumpSiteMaterialIDs", SqlDbType.VarChar)
                objParams(2).Direction = ParameterDirection.Input
                objParams(2).Value = DumpSiteMaterialIDs

                objParams(3) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
                objParams(3).Direction = ParameterDirection.Input
                ' The check is against Nothing, not HasValue. A boxed empty nullable reaches this
                ' point as Nothing and so also becomes DBNull.
                If Not FromDate Is Nothing Then
                    objParams(3).Value = FromDate
                Else
                    objParams(3).Value = DBNull.Value
                End If


                objParams(4) = New SqlParameter("@DateTo", SqlDbType.DateTime)
                objParams(4).Direction = ParameterDirection.Input
                If Not ToDate Is Nothing Then
                    objParams(4).Value = ToDate
                Else
                    objParams(4).Value = DBNull.Value
                End If


                objParams(5) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
                objParams(5).Direction = ParameterDirection.Input
                objParams(5).Value = LastRowIndex

                objParams(6) = New SqlParameter("@userId", SqlDbType.Int)
                objParams(6).Direction = ParameterDirection.Input
                objParams(6).Value = GlobalApp.UsUserID

                Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                        "Booking_Search", objParams)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Filters by one customer id, with either date bound optional. Empty dates become DBNull,
        ''' as in Search_AdvancedFind.
        ''' </summary>
        Public Shared Function Search_ByCustomerIDAndDateRange(FromDate As Date?, ToDate As Date?, CustomerID As Integer, LastRowIndex As Integer) As DataSet
            Dim objParams(4) As SqlParameter

            objParams(0) = New SqlParameter("@CustomerID", SqlDbType.Int)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = CustomerID

            objParams(1) = New SqlParameter("@DateFrom", SqlDbType.DateTime)
            objParams(1).Direction = ParameterDirection.Input
            If FromDate.HasValue Then
                objParams(1).Value = FromDate.Value
            Else
                objParams(1).Value = DBNull.Value
            End If

            objParams(2) = New SqlParameter("@DateTo", SqlDbType.DateTime)
            objParams(2).Direction = ParameterDirection.Input
            If ToDate.HasValue Then
                objParams(2).Value = ToDate.Value
            Else
                objParams(2).Value = DBNull.Value
            End If


            objParams(3) = New SqlParameter("@LastRowIndex", SqlDbType.Int)
            objParams(3).Direction = ParameterDirection.Input
            objParams(3).Value = LastRowIndex

            objParams(4) = New SqlParameter("@userId", SqlDbType.Int)
            objParams(4).Direction = ParameterDirection.Input
            objParams(4).Value = GlobalApp.UsUserID

            Return SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                         "Booking_Search", objParams)
        End Function
        ''' <summary>
        ''' Runs procFutureOrders with no parameters, so the result does not depend on
        ''' GlobalApp.UsUserID. Only the first table is returned.
        ''' </summary>
        Public Shared Function FutureOrders() As DataTable


            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                         "procFutureOrders", Nothing)
            Return ds.Tables(0)
        End Function
        ''' <summary>
        ''' Runs rptJobCostReport in "run" mode. Blank text filters and missing dates are all turned
        ''' into DBNull before the call, so the procedure receives either a real value or SQL NULL
        ''' for each filter.
        ''' </summary>
        Public Shared Function JobCostReport(FromDate As DateTime?, todate As DateTime?, CustomerIDs As String, InternalJobNumber As String) As DataTable
            Dim objParams(4) As SqlParameter

            objParams(0) = New SqlParameter("@Mode", SqlDbType.VarChar)
            objParams(0).Direction = ParameterDirection.Input
            objParams(0).Value = "run"

            objParams(1) = New SqlParameter("@CustomerIDs", SqlDbType.VarChar)
            objParams(1).Direction = ParameterDirection.Input
            ' CustomerIDs must not be Nothing, because Trim is called on it. A value that is only
            ' whitespace, such as "   ", trims to length 0 and is sent as DBNull. Otherwise the
            ' untrimmed original string is sent.
            If CustomerIDs.Trim().Length = 0 Then
                objParams(1).Value = DBNull.Value
            Else
                objParams(1).Value = CustomerIDs
            End If


            objParams(2) = New SqlParameter("@FromDate", SqlDbType.DateTime)
            objParams(2).Direction = ParameterDirection.Input
            ' The test is inverted compared with the search methods, but the outcome is the same:
            ' no value gives DBNull, and a present value is boxed as its DateTime.
            If Not FromDate.HasValue Then
                objParams(2).Value = DBNull.Value
            Else
                objParams(2).Value = FromDate
            End If


            objParams(3) = New SqlParameter("@todate", SqlDbType.DateTime)
            objParams(3).Direction = ParameterDirection.Input
            If Not todate.HasValue Then
                objParams(3).Value = DBNull.Value
            Else
                objParams(3).Value = todate
            End If

            objParams(4) = New SqlParameter("@InternalJobNumber", SqlDbType.VarChar)
            objParams(4).Direction = ParameterDirection.Input
            ' InternalJobNumber gets the same blank-to-DBNull rule as CustomerIDs. It must not be
            ' Nothing, and a non-blank value is sent without trimming, so " J1 " keeps its spaces.
            If InternalJobNumber.Trim.Length = 0 Then
                objParams(4).Value = DBNull.Value
            Else
                objParams(4).Value = InternalJobNumber
            End If


            ' The report uses only the first result table, like the PlanningBoard calls, unlike
            ' the Search methods, which return the whole DataSet.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure,
                                                         "rptJobCostReport", objParams)
            Return ds.Tables(0)
        End Function
    End Class
End Namespace
