' Holds one quote's header data and moves it to and from the database through stored procedures.
' The DataRow constructor maps a row from Quote_Select, or from QuoteFunctions in
' GET_QUOTE_BY_EXTERNAL_ID mode, into the private fields, turning NULL optional columns into 0 or
' an empty string. Save_Quote takes every value as a separate argument rather than a Quote
' instance, sends zero or unset values as NULL, and returns the ID column of the first row the
' procedure produces. The properties are plain read/write wrappers over the fields with no
' validation.
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL

    Public Class Quote
        Inherits Object

        Private m_QuoteID As Integer = 0
        Private m_CustomerID As Integer = 0
        Private m_CustomerContactID As Integer = 0
        Private m_CustomerAddress As String = ""
        Private m_QuoteNumber As String = ""
        Private m_CustomerPONumber As String = ""
        Private m_Status As Integer = 0
        ''' <summary>
        ''' Nothing on a DateTime is DateTime.MinValue. A quote whose ExpiryDate column is NULL
        ''' keeps that value, and passing it back to Save_Quote sends NULL again.
        ''' </summary>
        Private m_ExpiryDate As DateTime = Nothing
        Private m_PreparedByID As Integer = 0
        Private m_DateAdded As DateTime = Nothing
        Private m_AddedByID As Integer = 0
        Private m_DateModified As DateTime = Nothing
        Private m_ModifiedByID As Integer = 0
        Private m_Total As Double = 0.0
        Private m_Tax As Double = 0.0
        Private m_Comment As String = ""
        Private m_Note As String = ""
        Private m_SiteAddressID As Integer = 0
        ''' <summary>
        ''' Has no initializer, but an Integer defaults to 0, the same as the explicit zeros on the
        ''' other fields.
        ''' </summary>
        Private m_SalesPersonId As Integer
        Private m_NotesPlain As String = ""
        ''' <summary>
        ''' QuoteOwnerId and TemplateId use underscore-prefixed fields but follow the same rules as
        ''' the others: 0 when the column is NULL, and a 0 passed to Save_Quote becomes NULL.
        ''' </summary>
        Private _QuoteOwnerId As Integer
        Private _TemplateId As Integer

        ''' <summary>
        ''' Leaves every field at its initializer, so a new instance has zero ids, empty strings and
        ''' MinValue dates.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Property QuoteOwnerId() As Integer
            Get
                Return _QuoteOwnerId
            End Get
            Set(ByVal value As Integer)
                _QuoteOwnerId = value
            End Set
        End Property

        Public Property TemplateId() As Integer
            Get
                Return _TemplateId
            End Get
            Set(ByVal value As Integer)
                _TemplateId = value
            End Set
        End Property

        ''' <summary>
        ''' Every column read here except NotesPlain must exist in the row's table, or the DataRow
        ''' indexer throws ArgumentException. Columns read without a DBNull check, such as
        ''' QuoteNumber, DateAdded, Total or Comment, throw InvalidCastException if they hold NULL.
        ''' </summary>
        Public Sub New(ByVal Data As DataRow)
            MyBase.New()

            m_QuoteID = CInt(Data("QuoteID"))
            m_CustomerID = CInt(Data("CustomerID"))
            If Not TypeOf Data("CustomerContactID") Is DBNull Then
                m_CustomerContactID = CInt(Data("CustomerContactID"))
            End If
            If Not TypeOf Data("CustomerAddress") Is DBNull Then
                m_CustomerAddress = CStr(Data("CustomerAddress"))
            End If
            m_QuoteNumber = CStr(Data("QuoteNumber"))
            If Not TypeOf Data("CustomerPONumber") Is DBNull Then
                m_CustomerPONumber = CStr(Data("CustomerPONumber"))
            End If
            m_Status = CInt(Data("Status"))
            If Not TypeOf Data("ExpiryDate") Is DBNull Then
                m_ExpiryDate = CDate(Data("ExpiryDate"))
            End If
            If Not TypeOf Data("PreparedByID") Is DBNull Then
                m_PreparedByID = CInt(Data("PreparedByID"))
            End If
            m_DateAdded = CDate(Data("DateAdded"))
            m_AddedByID = CInt(Data("AddedByID"))
            m_DateModified = CDate(Data("DateModified"))
            m_ModifiedByID = CInt(Data("ModifiedByID"))
            m_Total = CDbl(Data("Total"))
            m_Tax = CDbl(Data("Tax"))
            m_Comment = CStr(Data("Comment"))
            m_Note = CStr(Data("Note"))
            m_SiteAddressID = 0
            If Not TypeOf Data("SiteAddressID") Is DBNull Then
                m_SiteAddressID = CInt(Data("SiteAddressID"))
            End If
            ' SalesPersonId also becomes 0 for NULL, and Save_Quote sends any value not above 0 as
            ' NULL, so an unset salesperson round-trips unchanged.
            m_SalesPersonId = 0
            If Not TypeOf Data("SalesPersonId") Is DBNull Then
                m_SalesPersonId = CInt(Data("SalesPersonId"))
            End If
            m_NotesPlain = ""
            ' NotesPlain is the only column checked with Columns.Contains, so rows from procedures
            ' that omit it still load, with an empty string.
            If Data.Table.Columns.Contains("NotesPlain") AndAlso
                Not TypeOf Data("NotesPlain") Is DBNull Then
                m_NotesPlain = CStr(Data("NotesPlain"))
            End If

            ' QuoteOwnerId and TemplateId get a DBNull check but no Contains check, so the row
            ' must carry both columns.
            _QuoteOwnerId = 0
            If Not TypeOf Data("QuoteOwnerId") Is DBNull Then
                _QuoteOwnerId = CInt(Data("QuoteOwnerId"))
            End If

            _TemplateId = 0
            If Not TypeOf Data("TemplateId") Is DBNull Then
                _TemplateId = CInt(Data("TemplateId"))
            End If
        End Sub

        ''' <summary>
        ''' Returns Nothing when there is no dataset, no table or no row. When the call or the row
        ''' mapping throws, the exception reaches the caller.
        ''' </summary>
        Public Shared Function SelectQuote(ByVal QuoteID As Integer) As Quote
            Dim params(0) As SqlClient.SqlParameter

            params(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = QuoteID

            ' Quote_Select receives only @QuoteID. Only the first row is mapped, so a result with
            ' several rows still yields one quote.
            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Quote_Select", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New Quote(ds.Tables(0).Rows(0))
        End Function

        Public Shared Function SelectQuoteByExternalID(ByVal ExternalID As String) As Quote
            Dim params(1) As SqlClient.SqlParameter

            ' With no size given, the parameter size is taken from the value's length.
            params(0) = New SqlClient.SqlParameter("@ExternalID", SqlDbType.VarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = ExternalID

            params(1) = New SqlClient.SqlParameter("@Mode", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = "GET_QUOTE_BY_EXTERNAL_ID"

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "QuoteFunctions", params)
            If ds Is Nothing Then Return Nothing
            If ds.Tables.Count < 1 Then Return Nothing
            If ds.Tables(0).Rows.Count < 1 Then Return Nothing

            Return New Quote(ds.Tables(0).Rows(0))
        End Function

        ''' <summary>
        ''' Sends every quote value to save_Quote and returns the ID column of the first row of the
        ''' first table the procedure produces. A single userId is passed; DateAdded, AddedByID,
        ''' DateModified and ModifiedByID are not arguments. If the procedure yields no table or
        ''' row, Tables(0) or Rows(0) throws.
        ''' </summary>
        Public Shared Function Save_Quote(ByVal QuoteID As Integer, _
                                          ByVal CustomerID As Integer, _
                                          ByVal CustomerContactID As Integer, _
                                           ByVal CustomerAddress As String, _
                                          ByVal QuoteNumber As String, _
                                          ByVal CustomerPONumber As String, _
                                          ByVal Status As Integer, _
                                          ByVal ExpiryDate As Date, _
                                          ByVal PreparedByID As Integer, _
                                          ByVal userId As Integer, _
                                          ByVal Total As Double, _
                                          ByVal Tax As Double, _
                                          ByVal Comment As String, _
                                          ByVal Note As String, _
                                          ByVal SiteAddressID As Integer, _
                                          ByVal SalesPersonId As Integer, _
                                          ByVal ExternalID As String, _
                                          ByVal QuoteOwnerId As Integer, _
                                          ByVal TemplateId As Integer, _
                                          ByVal NotesPlain As String) As Integer

            Dim params(22) As SqlClient.SqlParameter

            params(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = QuoteID

            params(1) = New SqlClient.SqlParameter("@CustomerID", SqlDbType.Int, 4)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = CustomerID

            params(2) = New SqlClient.SqlParameter("@CustomerContactID", SqlDbType.Int, 4)
            params(2).Direction = ParameterDirection.Input
            ' IIf returns Object and evaluates both branches. A contact id of 0 becomes DBNull,
            ' while 57 is sent as 57.
            params(2).Value = IIf(CustomerContactID <> 0, CustomerContactID, DBNull.Value)

            params(3) = New SqlClient.SqlParameter("@CustomerAddress", SqlDbType.NVarChar, 255)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = CustomerAddress

            params(4) = New SqlClient.SqlParameter("@QuoteNumber", SqlDbType.NVarChar, 50)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = QuoteNumber

            params(5) = New SqlClient.SqlParameter("@CustomerPONumber", SqlDbType.NVarChar, 50)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = CustomerPONumber

            params(6) = New SqlClient.SqlParameter("@Status", SqlDbType.Int, 4)
            params(6).Direction = ParameterDirection.Input
            params(6).Value = Status

            ' The date must lie within SQL Server's datetime range, which starts in 1753.
            ' DateTime.MinValue, the unset value, lies outside it, so it is sent as NULL.
            params(7) = New SqlClient.SqlParameter("@ExpiryDate", SqlDbType.DateTime, 8)
            params(7).Direction = ParameterDirection.Input
            If ExpiryDate = DateTime.MinValue Then
                params(7).Value = DBNull.Value
            Else
                params(7).Value = ExpiryDate
            End If

            params(8) = New SqlClient.SqlParameter("@PreparedByID", SqlDbType.Int, 4)
            params(8).Direction = ParameterDirection.Input
            ' PreparedByID and userId are sent as given, so 0 reaches the procedure as 0, not NULL
            ' as with the other id arguments.
            params(8).Value = PreparedByID

            params(9) = New SqlClient.SqlParameter("@userId", SqlDbType.Int, 4)
            params(9).Direction = ParameterDirection.Input
            params(9).Value = userId

            ' SQL money is fixed-point with four decimal places, so a Double total is held to that
            ' scale in the database.
            params(10) = New SqlClient.SqlParameter("@Total", SqlDbType.Money, 8)
            params(10).Direction = ParameterDirection.Input
            params(10).Value = Total

            params(11) = New SqlClient.SqlParameter("@Tax", SqlDbType.Money, 8)
            params(11).Direction = ParameterDirection.Input
            params(11).Value = Tax

            params(12) = New SqlClient.SqlParameter("@Comment", SqlDbType.VarChar)
            params(12).Direction = ParameterDirection.Input
            params(12).Value = Comment

            params(13) = New SqlClient.SqlParameter("@Note", SqlDbType.VarChar)
            params(13).Direction = ParameterDirection.Input
            params(13).Value = Note

            params(14) = New SqlClient.SqlParameter("@SiteAddressID", SqlDbType.Int)
            params(14).Direction = ParameterDirection.Input
            params(14).Value = SiteAddressID
            ' Only positive ids are sent; 0 or a negative SiteAddressID becomes NULL, which
            ' matches the 0 the DataRow constructor gives a NULL column.
            If SiteAddressID > 0 Then
                params(14).Value = SiteAddressID
            Else
                params(14).Value = DBNull.Value
            End If

            params(18) = New SqlClient.SqlParameter("@SalesPersonId", SqlDbType.Int)
            params(18).Direction = ParameterDirection.Input
            If SalesPersonId > 0 Then
                params(18).Value = SalesPersonId
            Else
                params(18).Value = DBNull.Value
            End If

            params(19) = New SqlClient.SqlParameter("@ExternalID", SqlDbType.NVarChar, 255)
            params(19).Direction = ParameterDirection.Input
            ' ExternalID has no field on this class. It is written here and used as the lookup key
            ' by SelectQuoteByExternalID.
            params(19).Value = ExternalID

            ' NotesPlain is sent as given, even though the DataRow constructor treats its column
            ' as optional.
            params(20) = New SqlClient.SqlParameter("@NotesPlain", SqlDbType.VarChar)
            params(20).Direction = ParameterDirection.Input
            params(20).Value = NotesPlain

            params(21) = New SqlClient.SqlParameter("@QuoteOwnerId", SqlDbType.Int)
            params(21).Direction = ParameterDirection.Input
            ' Uses the same positive-or-NULL rule as SalesPersonId, so an unset owner or template
            ' stays NULL in the database.
            If QuoteOwnerId > 0 Then
                params(21).Value = QuoteOwnerId
            Else
                params(21).Value = DBNull.Value
            End If

            params(22) = New SqlClient.SqlParameter("@TemplateId", SqlDbType.Int)
            params(22).Direction = ParameterDirection.Input
            If TemplateId > 0 Then
                params(22).Value = TemplateId
            Else
                params(22).Value = DBNull.Value
            End If

            ' The ID cell is converted to the Integer return type implicitly, so a NULL or
            ' non-numeric ID throws at this point.
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_Quote", params).Tables(0).Rows(0)("ID")
        End Function

        ''' <summary>
        ''' Runs Quote_Delete and discards ExecuteScalar's result. Like the select methods, it lets
        ''' failures reach the caller.
        ''' </summary>
        Public Shared Sub DeleteQuote(ByVal QuoteID As Integer)
            Dim params(0) As SqlClient.SqlParameter

            params(0) = New SqlClient.SqlParameter("@QuoteID", SqlDbType.Int, 4)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = QuoteID

            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Quote_Delete", params)
        End Sub

        ''' <summary>
        ''' QuoteID is 0 on a new instance. The properties below store and return their fields
        ''' without checks, and Save_Quote reads none of them because it takes its values as
        ''' arguments.
        ''' </summary>
        Public Property QuoteID() As Integer
            Get
                Return m_QuoteID
            End Get
            Set(ByVal Value As Integer)
                m_QuoteID = Value
            End Set
        End Property

        Public Property SiteAddressID() As Integer
            Get
                Return m_SiteAddressID
            End Get
            Set(ByVal Value As Integer)
                m_SiteAddressID = Value
            End Set
        End Property

        Public Property SalesPersonId() As Integer
            Get
                Return m_SalesPersonId
            End Get
            Set(ByVal Value As Integer)
                m_SalesPersonId = Value
            End Set
        End Property
        Public Property CustomerID() As Integer
            Get
                Return m_CustomerID
            End Get
            Set(ByVal Value As Integer)
                m_CustomerID = Value
            End Set
        End Property

        Public Property CustomerContactID() As Integer
            Get
                Return m_CustomerContactID
            End Get
            Set(ByVal Value As Integer)
                m_CustomerContactID = Value
            End Set
        End Property

        Public Property CustomerAddress() As String
            Get
                Return m_CustomerAddress
            End Get
            Set(ByVal Value As String)
                m_CustomerAddress = Value
            End Set
        End Property

        Public Property QuoteNumber() As String
            Get
                Return m_QuoteNumber
            End Get
            Set(ByVal Value As String)
                m_QuoteNumber = Value
            End Set
        End Property

        Public Property CustomerPONumber() As String
            Get
                Return m_CustomerPONumber
            End Get
            Set(ByVal Value As String)
                m_CustomerPONumber = Value
            End Set
        End Property

        Public Property Status() As Integer
            Get
                Return m_Status
            End Get
            Set(ByVal Value As Integer)
                m_Status = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns DateTime.MinValue when the quote has no expiry.
        ''' </summary>
        Public Property ExpiryDate() As DateTime
            Get
                Return m_ExpiryDate
            End Get
            Set(ByVal Value As DateTime)
                m_ExpiryDate = Value
            End Set
        End Property

        Public Property PreparedByID() As Integer
            Get
                Return m_PreparedByID
            End Get
            Set(ByVal Value As Integer)
                m_PreparedByID = Value
            End Set
        End Property

        Public Property DateAdded() As DateTime
            Get
                Return m_DateAdded
            End Get
            Set(ByVal Value As DateTime)
                m_DateAdded = Value
            End Set
        End Property

        Public Property AddedByID() As Integer
            Get
                Return m_AddedByID
            End Get
            Set(ByVal Value As Integer)
                m_AddedByID = Value
            End Set
        End Property

        Public Property DateModified() As DateTime
            Get
                Return m_DateModified
            End Get
            Set(ByVal Value As DateTime)
                m_DateModified = Value
            End Set
        End Property

        Public Property ModifiedByID() As Integer
            Get
                Return m_ModifiedByID
            End Get
            Set(ByVal Value As Integer)
                m_ModifiedByID = Value
            End Set
        End Property

        ''' <summary>
        ''' Total and Tax are Doubles here but are stored as SQL money by Save_Quote.
        ''' </summary>
        Public Property Total() As Double
            Get
                Return m_Total
            End Get
            Set(ByVal Value As Double)
                m_Total = Value
            End Set
        End Property

        Public Property Tax() As Double
            Get
                Return m_Tax
            End Get
            Set(ByVal Value As Double)
                m_Tax = Value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return m_Comment
            End Get
            Set(ByVal Value As String)
                m_Comment = Value
            End Set
        End Property

        Public Property Note() As String
            Get
                Return m_Note
            End Get
            Set(ByVal Value As String)
                m_Note = Value
            End Set
        End Property

        ''' <summary>
        ''' Empty when the source row had no NotesPlain column or held NULL in it.
        ''' </summary>
        Public Property NotesPlain() As String
            Get
                Return m_NotesPlain
            End Get
            Set(ByVal Value As String)
                m_NotesPlain = Value
            End Set
        End Property

    End Class


End Namespace
