' Gives the mobile web side its database work for plant hire jobs, site safety records, docket
' searches, customers, contacts, site addresses and estimation quotes. Most methods fill a
' SqlParameter array and run one stored procedure through SqlHelper, while the customer, contact
' and site address methods hand off to other data classes. Quote creation runs in order:
' InsertEstimationQuoteForMobile copies a site address into a new Address and stores its ID as the
' quote's FromAddressID, and InsertEstimationQuoteDetailForMobile reads that ID back as each
' detail's destination. EmailEstimationQuote then renders a saved quote to PDF and mails it.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Accounting.Library
Imports DevExpress.Pdf
Imports DevExpress.Utils.DirectXPaint.Svg

Namespace DAL
    Partial Public Class webExtended

#Region "Allocate Plant Hire"

        ''' <summary>
        ''' Stores a job's hours through web_UpdateMachineHours. Hours goes as text in an
        ''' NVarChar(10), so anything the procedure accepts as text is passed through unchanged, and
        ''' values over ten characters are cut to fit the parameter size.
        ''' </summary>
        Public Shared Function UpdateMachineHours(ByVal JobID As Int32, Hours As String) As Boolean
            Try
                'Create parameter to pass to stored procedure
                Dim args(1) As SqlParameter
                args(0) = New SqlParameter("@BookingID", SqlDbType.Int)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = JobID
                args(1) = New SqlParameter("@Hours", SqlDbType.NVarChar, 10)
                args(1).Direction = ParameterDirection.Input
                args(1).Value = Hours
                'Execute stored procedure and populate datatable
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_UpdateMachineHours", args)

                ' Exceptions are rethrown rather than caught, so a caller gets True on success and
                ' never sees False.
                Return True
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Runs web_GetCustomerContactByJobID with one integer parameter and returns its DataSet
        ''' exactly as the procedure shapes it.
        ''' </summary>
        Public Shared Function GetCustomerContactByJobID(ByVal JobID As Int32) As DataSet
            Try
                'Create parameter to pass to stored procedure
                Dim args(0) As SqlParameter
                args(0) = New SqlParameter("@JobID", SqlDbType.Int)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = JobID
                'Execute stored procedure and populate datatable
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetCustomerContactByJobID", args)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Saves a job safety record through webJSA_Insert. Every value comes in as a string;
        ''' ADO.NET converts starttime and finishtime to DateTime and jobid to BigInt when the
        ''' command runs, so text that cannot be converted throws.
        ''' </summary>
        Public Shared Function InsertJSA(ByVal jobid As String, ByVal starttime As String, ByVal finishtime As String, ByVal duration As String, signature As String, signature2 As String) As Boolean

            ' Set to True only after the procedure returns, and any failure is rethrown, so the
            ' function either returns True or throws.
            Dim success As Boolean = False
            Try
                Dim args(6) As SqlParameter
                args(0) = New SqlParameter("@JobID", SqlDbType.BigInt)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = jobid
                args(1) = New SqlParameter("@StartTime", SqlDbType.DateTime)
                args(1).Direction = ParameterDirection.Input
                args(1).Value = starttime
                ' The parameter name is spelled @FinshTime and has to match the stored procedure's
                ' own parameter name exactly.
                args(2) = New SqlParameter("@FinshTime", SqlDbType.DateTime)
                args(2).Direction = ParameterDirection.Input
                args(2).Value = finishtime
                ' No size is given for the signature parameters, so ADO.NET sizes them from the
                ' value, which lets long signature strings go through whole.
                args(3) = New SqlParameter("@Signature", SqlDbType.NVarChar)
                args(3).Direction = ParameterDirection.Input
                args(3).Value = signature
                args(4) = New SqlParameter("@Duration", SqlDbType.NVarChar, 10)
                args(4).Direction = ParameterDirection.Input
                args(4).Value = duration
                args(5) = New SqlParameter("@SiteSignature", SqlDbType.NVarChar)
                args(5).Direction = ParameterDirection.Input
                args(5).Value = signature2

                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "webJSA_Insert", args)

                success = True

            Catch ex As Exception
                Throw ex
            End Try

            Return success
        End Function
        ''' <summary>
        ''' Writes one WHSLog row for a booking through WHSLog_Insert. WHSIDs is a single string of
        ''' up to 255 characters, handed to the procedure as one value.
        ''' </summary>
        Public Shared Function InsertWHSLog(ContactEmail As String, ContactName As String, BookingID As Int64, WHSIDs As String) As Boolean
            Try
                Dim args(4) As SqlParameter
                args(0) = New SqlParameter("@WHSIDs", SqlDbType.NVarChar, 255)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = WHSIDs
                args(1) = New SqlParameter("@ClientName", SqlDbType.NVarChar, 125)
                args(1).Direction = ParameterDirection.Input
                args(1).Value = ContactName
                args(2) = New SqlParameter("@ClientEmail", SqlDbType.NVarChar, 125)
                args(2).Direction = ParameterDirection.Input
                args(2).Value = ContactEmail
                args(3) = New SqlParameter("@BookingID", SqlDbType.BigInt)
                args(3).Direction = ParameterDirection.Input
                args(3).Value = BookingID
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "WHSLog_Insert", args)
                Return True
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Shared Function SearchMobileDocketing(ByVal FromDate As DateTime, ByVal ToDate As DateTime, ByVal Status As Integer, ByVal SupplierID As Int64, ByVal SupplierContactID As Int64) As DataSet
            Try
                Dim args(5) As SqlParameter
                args(0) = New SqlParameter("@FromDate", SqlDbType.DateTime)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = FromDate
                args(1) = New SqlParameter("@ToDate", SqlDbType.DateTime)
                args(1).Direction = ParameterDirection.Input
                args(1).Value = ToDate
                args(2) = New SqlParameter("@SupplierID", SqlDbType.BigInt)
                args(2).Direction = ParameterDirection.Input
                ' A supplier ID of zero or less is sent as SQL NULL instead of the number. IIf
                ' evaluates both branches and returns Object, which is fine here because neither
                ' branch has side effects.
                args(2).Value = IIf(SupplierID > 0, SupplierID, DBNull.Value)
                args(3) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
                args(3).Direction = ParameterDirection.Input
                args(3).Value = IIf(SupplierContactID > 0, SupplierContactID, DBNull.Value)
                args(4) = New SqlParameter("@mode", SqlDbType.VarChar)
                args(4).Direction = ParameterDirection.Input
                args(4).Value = "SEARCH"
                args(5) = New SqlParameter("@Status", SqlDbType.Int)
                args(5).Direction = ParameterDirection.Input
                args(5).Value = Status
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SearchMobileDocketing", args)
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Creates a site address for a customer from name and street fields only. Every other
        ''' argument of save_SiteAddress gets a fixed default, and the first argument is 0.
        ''' </summary>
        Public Shared Function SaveSiteAddress(ByVal SiteName As String, ByVal StreetNo As String, ByVal StreetName As String, ByVal Suburb As String, CustomerID As Integer) As Integer
            Try
                ' The state always comes from StateExtended.DefaultState; nothing the caller
                ' passes can choose a different state.
                Dim stateID As Integer = StateExtended.DefaultState.StateID
                Dim siteaddr = SiteAddress.save_SiteAddress(0, SiteName, CustomerID, False, StreetNo, StreetName, "", Suburb, stateID, "", "", False, "", False, "", "", "", 0, Nothing, Nothing, Decimal.Zero, Decimal.Zero, Decimal.Zero, Decimal.Zero, Decimal.Zero, Decimal.Zero, Decimal.Zero, "", 0, Decimal.Zero, 0, False, False, Decimal.Zero, Decimal.Zero, False, False, 127, False, False, False, False, Decimal.Zero, False, "", "", False, False, False, 0, Decimal.Zero, False)
                Return siteaddr
            Catch
                ' Any exception, including one from reading the default state, is swallowed and 0
                ' comes back, so callers must treat 0 as failure.
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Updates a contact's name, phone, email, position and password while keeping the rest of
        ''' the stored record. Returns 1 when the contact exists and 0 when it does not. An
        ''' exception lands in the empty Catch and the function ends with the Integer default, which
        ''' is also 0.
        ''' </summary>
        Public Shared Function UpdateCustomerContact(ByVal CustomerContactID As Integer, ByVal ContactName As String, ByVal ContactNumber As String,
                                                     ByVal Email As String, ByVal Position As String, ByVal Password As String) As Integer
            Try

                ' Loads the current record first so that CustomerID, UpdatedBy, UpdateVer and the
                ' mobile docket and administrator flags can be sent back unchanged.
                Dim contact As CustomerContact = CustomerContact.SelectCustomerContact(CustomerContactID)
                If contact IsNot Nothing Then
                    ' Email fills two argument slots. The timestamp is Now, and UpdatedBy keeps
                    ' the stored value rather than naming the current user.
                    CustomerContact.UpdateCustomerContact(CustomerContactID, contact.CustomerID, ContactName, ContactNumber, Now, contact.UpdatedBy, contact.UpdateVer, Email, Position, contact.isEnableMobileDocket, Email, Password, contact.isAdministrator, "")
                    Return 1
                Else : Return 0
                End If

            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Adds a contact to a customer and returns CustomerContactID as it stands after
        ''' InsertCustomerContact. The variable starts at 0, and 0 is also what an exception
        ''' returns.
        ''' </summary>
        Public Shared Function SaveCustomerContact(ByVal ContactName As String, ByVal ContactPhone As String, ByVal Email As String, ByVal CustomerID As Integer, ByVal UserID As Integer) As Integer
            Try
                Dim CustomerContactID As Integer = 0
                Dim UpdateVer As Byte() = {}

                ' UpdateVer starts as an empty byte array and CustomerContactID as 0 before the
                ' insert call; the remaining flags and strings are fixed blanks or False.
                CustomerContact.InsertCustomerContact(CustomerID, ContactName, ContactPhone, Now(), UserID, UpdateVer, CustomerContactID, Email, "", False, "", "", False, "")
                Return CustomerContactID
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Creates a customer from a name alone and returns customerId as it stands after the
        ''' insert call. 0 comes back on any exception.
        ''' </summary>
        Public Shared Function SaveCustomer(ByVal CustomerName As String, ByVal UserID As Integer) As Integer
            Try
                Dim customerId As Integer = 0
                Dim UpdateVer As Byte() = {}

                ' CustomerName fills both the first and the fourth arguments, and both date slots
                ' get the same Now value.
                Customer.InsertCustomer(CustomerName, "", False, CustomerName, "", "", "", "", 5, 1, "", "", "", "", "", False, True, Now(), Now(), UserID, UpdateVer, -1, Decimal.Zero, customerId, "", "", False, False, 0, 0, "", 0, False, 0, String.Empty, String.Empty, "", "", "", "")
                Return customerId
            Catch
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Returns the job safety steps for a booking from web_GetJSAStepsByBookingID.
        ''' </summary>
        Public Shared Function GetJSASteps(ByVal BookingID As Integer) As DataSet
            Try
                'Create parameter to pass to stored procedure
                Dim args(0) As SqlParameter
                args(0) = New SqlParameter("@BookingID", SqlDbType.BigInt)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = BookingID

                'Execute stored procedure
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetJSAStepsByBookingID", args)

            Catch ex As Exception

            End Try
            ' Reached only when the query threw and the empty Catch swallowed it, so Nothing means
            ' failure, not an empty result.
            Return Nothing
        End Function

        ''' <summary>
        ''' When using Search textbox on filtering and get the result from optimized function then
        ''' we need to search all item from SQL Server 
        ''' </summary>
        Public Shared Function GetQuotesSearch(ByVal UserID As Integer, ByVal SearchTerm As String) As DataSet
            ' Matches quotes for one user against free text through
            ' EstimationQuote_SearchByUserAndSearchTerm. SearchTerm is NVarChar with no size, so
            ' ADO.NET sizes it from the value.
            Try
                Dim args(1) As SqlParameter
                args(0) = New SqlParameter("@userId", SqlDbType.Int)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = UserID

                args(1) = New SqlParameter("@SearchTerm", SqlDbType.NVarChar)
                args(1).Direction = ParameterDirection.Input
                args(1).Value = SearchTerm

                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_SearchByUserAndSearchTerm", args)
            Catch ex As Exception
            End Try
            ' Any database or connection error ends here, so callers have to check for Nothing
            ' before reading Tables.
            Return Nothing
        End Function

        ''' <summary>
        ''' Default data when open Quotes tab on Mobile Web
        ''' </summary>
        Public Shared Function GetQuotesDefault(ByVal UserID As Integer) As DataSet
            ' Lists one user's quotes from a moving date window through
            ' EstimationQuote_SearchByUserAndDate.
            Try
                Dim args(1) As SqlParameter
                ' Based on Now and not Now.Date, so the time of day is kept. A call at 14:30 sets
                ' the start to 14:30 thirty days back, and quotes earlier on that day fall outside
                ' if the procedure compares full date-times.
                Dim QuoteFrom As DateTime = Now.AddDays(-30)

                args(0) = New SqlParameter("@userId", SqlDbType.Int)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = UserID
                args(1) = New SqlParameter("@QuoteFrom", SqlDbType.DateTime)
                args(1).Direction = ParameterDirection.Input
                args(1).Value = QuoteFrom

                ' filter by default of quote start 30 days earlier
                Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuote_SearchByUserAndDate", args)
            Catch ex As Exception
            End Try
            ' As with GetQuotesSearch, any exception is swallowed and Nothing comes back.
            Return Nothing
        End Function

        ''' <summary>
        ''' Creates a quote for a site and returns "quoteID|quoteNumber". A caller splits on the
        ''' pipe to get the numeric ID, which InsertEstimationQuoteDetailForMobile needs as its
        ''' QuoteID.
        ''' </summary>
        Public Shared Function InsertEstimationQuoteForMobile(ByVal ClientID As Integer, ByVal ClientContactID As Integer,
                                                              ByVal SiteAddressID As Integer,
                                                              ByVal ScopeOfWork As String,
                                                              ByVal AddedBy As Integer, ByVal Status As Integer,
                                                              ByVal MachineID As Integer, ByVal LoadingMachineID As Integer) As String

            Const SQL_EstimationSave As String = "EstimationQuote_Insert"
            Dim quoteid As Int64 = 0
            Dim strquoteNumber As String = ""

            Try
                ' The quote number is fetched before the site address is checked, so a bad
                ' SiteAddressID still makes this call first.
                strquoteNumber = getEstimationQuoteNumber(AddedBy)
                Dim sa As SiteAddress = SiteAddress.SelectSiteAddress(SiteAddressID)
                ' An unknown site address stops the quote here, before any Address row is written.
                If sa Is Nothing Then Throw New Exception("SiteAddress ID is invalid")

                Dim JobName As String = ""
                ' save from address by copy all address from SiteAddress
                Dim FromAddressID As Int64 = 0
                ' Copies the site's street, suburb, state, street type and map reference into a
                ' new Address row. FromAddressID starts at 0 and holds the new ID afterwards.
                Address.InsertAddress(FromAddressID, sa.StreetName, False, False, sa.StreetNum, "", sa.Suburb, sa.State, sa.StreetType, sa.UBDRef, Decimal.Zero, Decimal.Zero, SiteAddressID, 0, "")
                ' A value still at zero or below after the insert counts as failure, and the quote
                ' is never written.
                If FromAddressID <= 0 Then Throw New Exception("Cannot create Address")

                ' Only the site's Name is still needed, as the quote's JobName, so the SiteAddress
                ' reference is dropped right after.
                JobName = sa.Name
                sa = Nothing

                ' Twenty-four parameters, index 0 to 23. The order has to stay in step with the
                ' array size, and every slot must be filled before the call.
                Dim args(23) As SqlParameter
                args(0) = New SqlParameter("@QuoteDate", SqlDbType.DateTime, 8)
                args(0).Direction = ParameterDirection.Input
                ' Now.Date drops the time, so the quote date is midnight of today, while
                ' LastUpdated and DateAdded below keep the full time.
                args(0).Value = Now.Date
                args(1) = New SqlParameter("@QuoteNumber", SqlDbType.NVarChar, 15)
                args(1).Direction = ParameterDirection.Input
                args(1).Value = strquoteNumber
                args(2) = New SqlParameter("@JobName", SqlDbType.NVarChar, 255)
                args(2).Direction = ParameterDirection.Input
                args(2).Value = JobName
                args(3) = New SqlParameter("@ClientID", SqlDbType.Int, 4)
                args(3).Direction = ParameterDirection.Input
                args(3).Value = ClientID
                args(4) = New SqlParameter("@ClientContactID", SqlDbType.Int, 4)
                args(4).Direction = ParameterDirection.Input
                ' A contact ID of zero or less is sent as NULL, so the quote carries no contact.
                ' The MachineID and LoadingMachineID checks below follow the same rule.
                If ClientContactID > 0 Then
                    args(4).Value = ClientContactID
                Else : args(4).Value = DBNull.Value
                End If


                args(5) = New SqlParameter("@EstimationID", SqlDbType.Int, 4)
                args(5).Direction = ParameterDirection.Input
                args(5).Value = DBNull.Value


                args(6) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 8)
                args(6).Direction = ParameterDirection.Input
                args(6).Value = Now
                args(7) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 4)
                args(7).Direction = ParameterDirection.Input
                args(7).Value = AddedBy
                args(8) = New SqlParameter("@DateAdded", SqlDbType.DateTime, 8)
                args(8).Direction = ParameterDirection.Input
                args(8).Value = Now
                args(9) = New SqlParameter("@AddedBy", SqlDbType.Int, 4)
                args(9).Direction = ParameterDirection.Input
                args(9).Value = AddedBy
                args(10) = New SqlParameter("@QuoteID", SqlDbType.Int, 4)
                ' InputOutput so the procedure can write the new quote's ID back into this
                ' parameter. It is read again after the call.
                args(10).Direction = ParameterDirection.InputOutput
                args(10).Value = 0
                args(11) = New SqlParameter("@ScopeOfWork", SqlDbType.VarChar)
                args(11).Direction = ParameterDirection.Input
                args(11).Value = ScopeOfWork
                args(12) = New SqlParameter("@CommenceDate", SqlDbType.DateTime)
                args(12).Direction = ParameterDirection.Input
                args(12).Value = DBNull.Value
                args(13) = New SqlParameter("@DayAllowed", SqlDbType.Int)
                args(13).Direction = ParameterDirection.Input
                args(13).Value = DBNull.Value
                args(14) = New SqlParameter("@LoadingMachine", SqlDbType.VarChar)
                args(14).Direction = ParameterDirection.Input
                args(14).Value = String.Empty
                args(15) = New SqlParameter("@LoadingTimeAllow", SqlDbType.Int)
                args(15).Direction = ParameterDirection.Input
                args(15).Value = DBNull.Value
                args(16) = New SqlParameter("@OtherInfo", SqlDbType.VarChar)
                args(16).Direction = ParameterDirection.Input
                args(16).Value = String.Empty
                args(17) = New SqlParameter("@MaterialQtyInfo", SqlDbType.VarChar)
                args(17).Direction = ParameterDirection.Input
                args(17).Value = String.Empty
                args(18) = New SqlParameter("@QuoteStatus", SqlDbType.Int)
                args(18).Direction = ParameterDirection.Input
                args(18).Value = Status
                args(19) = New SqlParameter("@StartTime", SqlDbType.DateTime)
                args(19).Direction = ParameterDirection.Input
                args(19).Value = DBNull.Value
                args(20) = New SqlParameter("@FromAddressID", SqlDbType.BigInt)
                args(20).Direction = ParameterDirection.Input
                args(20).Value = FromAddressID
                args(21) = New SqlParameter("@MachineID", SqlDbType.BigInt)
                args(21).Direction = ParameterDirection.Input
                If MachineID > 0 Then
                    args(21).Value = MachineID
                Else : args(21).Value = DBNull.Value
                End If
                args(22) = New SqlParameter("@LoadingMachineID", SqlDbType.BigInt)
                args(22).Direction = ParameterDirection.Input
                If LoadingMachineID > 0 Then
                    args(22).Value = LoadingMachineID
                Else : args(22).Value = DBNull.Value
                End If
                args(23) = New SqlParameter("@SiteAddressID", SqlDbType.Int)
                args(23).Direction = ParameterDirection.Input
                args(23).Value = SiteAddressID

                ' ExecuteScalar's return value is ignored; the result is taken from the output
                ' parameter instead. SqlHelper runs the command with these same SqlParameter
                ' objects, so their output values are visible here afterwards.
                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, SQL_EstimationSave, args)

                ' If the procedure leaves @QuoteID as NULL, CLng throws, and the exception is
                ' rethrown to the caller.
                quoteid = CLng(args(10).Value)

            Catch ex As Exception
                Throw ex
            End Try

            Return quoteid.ToString + "|" + strquoteNumber
        End Function
        ''' <summary>
        ''' Only allow quote detail of material
        ''' </summary>
        ''' <param name="Type">1-material</param>
        ''' <param name="QuoteType">1 for estimation, 2 for actual</param>
        Public Shared Function InsertEstimationQuoteDetailForMobile(ByVal QuoteID As Long, Type As Integer, MaterialTypeID As Integer, Quantity As Double, QuantityUnit As Integer, Price As Double, QuoteType As Integer, MachineID As Integer) As Integer
            ' Adds one material line to an existing quote and returns the new QuoteDetailID from
            ' the output parameter.
            Try
                Dim tempId As Int64 = 0

                ' The quote's FromAddressID is read back so the detail line can point at the same
                ' address.
                Dim sql As String = "select FromAddressID from EstimationQuote where QuoteID=@QuoteID"
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, sql, New SqlParameter("@QuoteID", QuoteID))

                If ds.Tables(0).Rows.Count = 0 Then
                    Throw New Exception("Cannot find this QuoteID")
                End If

                ' A quote with no FromAddressID is rejected, as is an unknown QuoteID. Both cases
                ' throw before anything is written.
                If Not System.DBNull.Value.Equals(ds.Tables(0).Rows(0)("FromAddressID")) Then
                    tempId = CLng(ds.Tables(0).Rows(0)("FromAddressID"))
                Else
                    Throw New Exception("Address is required")
                End If

                Dim args(21) As SqlParameter
                args(0) = New SqlParameter("@QuoteID", SqlDbType.Int)
                args(0).Direction = ParameterDirection.Input
                args(0).Value = QuoteID
                args(1) = New SqlParameter("@QuoteType", SqlDbType.SmallInt)
                args(1).Direction = ParameterDirection.Input
                args(1).Value = QuoteType

                args(2) = New SqlParameter("@AccessDetail", SqlDbType.NVarChar)
                args(2).Direction = ParameterDirection.Input
                args(2).Value = String.Empty
                args(3) = New SqlParameter("@MaterialTypeID", SqlDbType.Int)
                args(3).Direction = ParameterDirection.Input
                If MaterialTypeID > 0 Then
                    args(3).Value = MaterialTypeID
                Else : args(3).Value = DBNull.Value
                End If

                args(4) = New SqlParameter("@AddressName", SqlDbType.NVarChar)
                args(4).Direction = ParameterDirection.Input
                args(4).Value = String.Empty
                args(5) = New SqlParameter("@ToAddressID", SqlDbType.BigInt)
                args(5).Direction = ParameterDirection.Input
                ' The detail's destination is the quote's own address, the one
                ' InsertEstimationQuoteForMobile copied from the site.
                args(5).Value = tempId
                args(6) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
                args(6).Direction = ParameterDirection.Input
                args(6).Value = DBNull.Value

                args(7) = New SqlParameter("@QuoteDetailID", SqlDbType.Int)
                ' InputOutput, so EstimationQuoteDetail_Insert writes the new detail ID back here
                ' for the return at the end.
                args(7).Direction = ParameterDirection.InputOutput
                args(7).Value = 0

                args(8) = New SqlParameter("@QuoteRateCMTRS", SqlDbType.Decimal)
                args(8).Direction = ParameterDirection.Input
                ' The same Price value fills both @QuoteRateCMTRS and @Price. The truck, dump site
                ' and toll rates go in as NULL.
                args(8).Value = Price

                args(9) = New SqlParameter("@QuoteRatePerLoad", SqlDbType.Decimal)
                args(9).Direction = ParameterDirection.Input
                args(9).Value = DBNull.Value

                args(10) = New SqlParameter("@TruckRateCMTRS", SqlDbType.Decimal)
                args(10).Direction = ParameterDirection.Input
                args(10).Value = DBNull.Value
                args(11) = New SqlParameter("@TruckRatePerLoad", SqlDbType.Decimal)
                args(11).Direction = ParameterDirection.Input
                args(11).Value = DBNull.Value

                args(12) = New SqlParameter("@DumpSiteRateCMTRS", SqlDbType.Decimal)
                args(12).Direction = ParameterDirection.Input
                args(12).Value = DBNull.Value
                args(13) = New SqlParameter("@DumpSiteRatePerLoad", SqlDbType.Decimal)
                args(13).Direction = ParameterDirection.Input
                args(13).Value = DBNull.Value


                args(14) = New SqlParameter("@TollPerLoad", SqlDbType.Decimal)
                args(14).Direction = ParameterDirection.Input
                args(14).Value = DBNull.Value

                args(15) = New SqlParameter("@Quantity", SqlDbType.Decimal)
                args(15).Direction = ParameterDirection.Input
                args(15).Value = Quantity
                args(16) = New SqlParameter("@QuantityUnit", SqlDbType.Decimal)
                args(16).Direction = ParameterDirection.Input
                args(16).Value = QuantityUnit
                args(17) = New SqlParameter("@Price", SqlDbType.Decimal)
                args(17).Direction = ParameterDirection.Input
                args(17).Value = Price

                args(18) = New SqlParameter("@MachineID", SqlDbType.Int)
                args(18).Direction = ParameterDirection.Input
                If MachineID > 0 Then
                    args(18).Value = MachineID
                Else : args(18).Value = DBNull.Value
                End If

                args(19) = New SqlParameter("@DisposalSiteType", SqlDbType.SmallInt)
                args(19).Direction = ParameterDirection.Input
                args(19).Value = DBNull.Value

                args(20) = New SqlParameter("@DisposalCustomerID", SqlDbType.Int)
                args(20).Direction = ParameterDirection.Input
                args(20).Value = DBNull.Value

                args(21) = New SqlParameter("@DisposalContactID", SqlDbType.Int)
                args(21).Direction = ParameterDirection.Input
                args(21).Value = DBNull.Value

                SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "EstimationQuoteDetail_Insert", args)

                ' CInt on a NULL output throws, and the exception is rethrown like every other
                ' failure in this method.
                Return CInt(args(7).Value)

            Catch ex As Exception
                Throw ex
            End Try
        End Function

        ''' <summary>
        ''' Generate the DEstimation and send email with attachment
        ''' </summary>
        Public Shared Function EmailEstimationQuote(ByVal QuoteID As Int64) As Boolean
            ' Builds the quote PDF for QuoteID, mails it to the customer contact from the
            ' signed-in user's address, and returns True only when the send succeeds. Every
            ' exception is swallowed and becomes False.
            Try
                Dim cm = New ConfigFileMethods
                cm.LoadSettings()
                ' GlobalApp.UsUserID supplies the sender. Their name, position, email and mobile
                ' fill the signature and the From details, and the same ID is passed to the report
                ' and to SendEmail.
                Dim UserDetail As User = User.SelectUser(GlobalApp.UsUserID, "")

                Dim dt As DataTable = EstimationRelatedProcs.getPrintQuoteMobileData(QuoteID)

                ' A quote that returns no print rows is not emailed. Only the first row supplies
                ' the email address, quote number and site name.
                If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return False
                Dim dr As DataRow = dt.Rows(0)
                ' A contact without an email address ends here with False, before any PDF is made.
                If dr("Customer_Contact_Email").ToString.Length = 0 Then Return False
                ' The PDF is named after the quote number and placed in a temporary path, so the
                ' same quote exported twice uses the same file name.
                Dim pdfPath As String = _dorvirio.Attachment.Utils.getFileTempPath(String.Format("{0}.pdf", dr("Quote_Number")))

                ' The TableName has to equal DataMember so the report binds to this table. The
                ' report object is disposed when the Using block ends, after the send has
                ' returned.
                Using rep As New rptQuoteMobile(GlobalApp.UsUserID)
                    dt.TableName = "QuoteMobile"
                    rep.DataSource = dt
                    rep.DataMember = "QuoteMobile"
                    rep.CreateDocument()

                    rep.ExportToPdf(pdfPath)

                    ' SendEmail answers an empty string when the message went out.
                    Return String.IsNullOrEmpty(EmailUtils.SendEmail("As requested, Northgate Equipment (NGE) has pleasure in submitting the attached quotation for above mentioned project." & vbCrLf &
                                "If you have any further queries, please do not hesitate contacting me to discuss." & vbCrLf & vbCrLf &
                               "Kind regards," & vbCrLf &
                               UserDetail.FullName & vbCrLf &
                               UserDetail.Position & vbCrLf &
                               "E: " & UserDetail.Email & vbCrLf &
                              "M:" & UserDetail.Mobile & vbCrLf,
                              dr("Customer_Contact_Email").ToString,
                             $"NGE Contract Cartage Quotation -{dr("SiteName")}", "", UserDetail.Email,
                                        UserDetail.FullName,
                                        {pdfPath}, GlobalApp.UsUserID, 0L, 0L, SMSUtils.MessageTypeExt.NA, Nothing, ""))
                End Using
            Catch ex As Exception

            End Try

            ' Reached only after an exception, because every path inside the Try returns a value.
            Return False
        End Function

#End Region

    End Class
End Namespace
