' Holds one customer record and moves it between SQL Server stored procedures and the rest of the
' library. An instance is built in one of three ways: empty, from a full argument list, or from a
' DataRow returned by Customer_Select or Customer_SelectAll. Every constructor chains to the
' parameterless one, so the change-tracking list exists before anything else runs. Most property
' setters add their own name to that list once, which lets UpdatedFields report which values were
' assigned after construction. The shared Insert, Update and Delete functions take plain arguments
' rather than an instance. Each builds a SqlParameter array, runs the matching procedure through
' SqlHelper, logs any exception, and returns 0 for success or -1 for failure.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
''' <summary>
''' Values live in the private m_ and _ fields declared further down. The public properties are thin
''' wrappers that read those fields and, in most setters, record the assignment in fieldsHasbeenSet.
''' </summary>
Public Class Customer


    ''' <summary>
    ''' Like the other tracked setters, assigning CustomerTypeId records its name even when the new
    ''' value equals the old one. UpdatedFields therefore reflects assignments, not actual changes
    ''' in value.
    ''' </summary>
    Public Property CustomerTypeId() As Integer
        Get
            Return m_CustomerTypeId
        End Get
        Set(ByVal value As Integer)
            m_CustomerTypeId = value
            ' The Contains check keeps each property name in the list at most once, so assigning
            ' the same property ten times still leaves a single entry. The check is a linear scan
            ' of the list.
            If Not fieldsHasbeenSet.Contains("CustomerTypeId") Then
                fieldsHasbeenSet.Add("CustomerTypeId")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The DataRow constructor turns a NULL isRequirePaperWork column into False, so False here
    ''' cannot tell an unset database value from an explicit false.
    ''' </summary>
    Public Property isRequirePaperWork() As Boolean
        Get
            Return m_isRequirePaperWork
        End Get
        Set(ByVal value As Boolean)
            m_isRequirePaperWork = value
            If Not fieldsHasbeenSet.Contains("isRequirePaperWork") Then
                fieldsHasbeenSet.Add("isRequirePaperWork")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Rating is held as Decimal, but InsertCustomer and UpdateCustomer send it as a SmallInt
    ''' parameter. Any fractional part is lost when the value is written.
    ''' </summary>
    Public Property Rating() As Decimal
        Get
            Return m_Rating
        End Get
        Set(ByVal value As Decimal)
            m_Rating = value
            If Not fieldsHasbeenSet.Contains("Rating") Then
                fieldsHasbeenSet.Add("Rating")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The DataRow constructor stores CusTags through ToString and maps NULL to an empty string.
    ''' The write functions send it as VarChar with a size of 255.
    ''' </summary>
    Public Property CusTags() As String
        Get
            Return m_CusTags
        End Get
        Set(ByVal value As String)
            m_CusTags = value
            If Not fieldsHasbeenSet.Contains("CusTags") Then
                fieldsHasbeenSet.Add("CusTags")
            End If
        End Set
    End Property
    ''' <summary>
    ''' isShowToll and RequiresJobNumber both read back as False when their column is NULL, because
    ''' the DataRow constructor resets them to False before its null check.
    ''' </summary>
    Public Property isShowToll() As Boolean
        Get
            Return m_isShowToll
        End Get
        Set(ByVal value As Boolean)
            m_isShowToll = value
            If Not fieldsHasbeenSet.Contains("isShowToll") Then
                fieldsHasbeenSet.Add("isShowToll")
            End If
        End Set
    End Property
    Public Property RequiresJobNumber() As Boolean
        Get
            Return m_RequiresJobNumber
        End Get
        Set(ByVal value As Boolean)
            m_RequiresJobNumber = value
            If Not fieldsHasbeenSet.Contains("RequiresJobNumber") Then
                fieldsHasbeenSet.Add("RequiresJobNumber")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The backing field _ProjectDetails is not assigned by the parameterless constructor, so it is
    ''' Nothing until this setter runs or one of the other constructors supplies a value.
    ''' </summary>
    Public Property ProjectDetails() As String
        Get
            Return _ProjectDetails
        End Get
        Set(ByVal value As String)
            _ProjectDetails = value
            If Not fieldsHasbeenSet.Contains("ProjectDetails") Then
                fieldsHasbeenSet.Add("ProjectDetails")
            End If
        End Set
    End Property
    Public Property LegalEntityName() As String
        Get
            Return m_LegalEntityName
        End Get
        Set(ByVal value As String)
            m_LegalEntityName = value
            If Not fieldsHasbeenSet.Contains("LegalEntityName") Then
                fieldsHasbeenSet.Add("LegalEntityName")
            End If
        End Set
    End Property
    ''' <summary>
    ''' MYOBInvoiceTemplate is not a parameter of the full-argument constructor. Only the DataRow
    ''' constructor or this setter gives it a value; otherwise it stays Nothing.
    ''' </summary>
    Public Property MYOBInvoiceTemplate() As String
        Get
            Return _MYOBInvoiceTemplate
        End Get
        Set(ByVal value As String)
            _MYOBInvoiceTemplate = value
            If Not fieldsHasbeenSet.Contains("MYOBInvoiceTemplate") Then
                fieldsHasbeenSet.Add("MYOBInvoiceTemplate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' get update fields
    ''' </summary>
    Private fieldsHasbeenSet As List(Of String)
    ''' <summary>
    ''' Returns the tracking list itself rather than a copy, so a caller that clears or adds to it
    ''' changes what this object reports. The list is empty after every constructor, because they
    ''' write the backing fields directly instead of going through the setters.
    ''' </summary>
    Public ReadOnly Property UpdatedFields As List(Of String)
        Get
            Return fieldsHasbeenSet
        End Get
    End Property



    ''' <summary>
    ''' Copies each argument straight into its backing field after Me.New() has set defaults and
    ''' created the tracking list. Because no setter runs, UpdatedFields is empty afterwards. The
    ''' SalesPersonID argument goes into m_CSalesPersonId. InvoiceScheduleFrequency,
    ''' InvoiceScheduleDay and MYOBInvoiceTemplate are not parameters, so they keep the defaults
    ''' from the parameterless constructor.
    ''' </summary>
    Sub New(ByVal CustomerID As Integer, ByVal CustomerAbbreviation As String, ByVal AccountingID As String, ByVal IsIndividual As Boolean, ByVal Name As String, ByVal LastName As String, ByVal FirstName As String, ByVal Address As String, ByVal Suburb As String, ByVal State As Integer, ByVal Country As Integer, ByVal PostCode As String, ByVal Phone As String, ByVal Fax As String, ByVal Email As String, ByVal WWW As String, ByVal CustOrderNumRequired As Boolean, ByVal IsActive As Boolean, ByVal LastSync As DateTime, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte, ByVal PriceListID As Integer, ByVal VolumeDiscount As Decimal, ByVal ABN As String, ByVal ACN As String, ByVal RequiresJobNumber As Boolean, ByVal isShowToll As Boolean, ByVal SalesPersonID As Integer, ByVal CSiteAddressID As Integer, ByVal CusTags As String, ByVal Rating As Decimal, ByVal isRequirePaperWork As Boolean, ByVal CustomerTypeId As Integer, ByVal Address2 As String, LegalEntityName As String, ByVal ProjectDetails As String)
        ' This call must come first. It creates fieldsHasbeenSet, which any later setter call
        ' dereferences, and sets the defaults that the assignments below then overwrite.
        Me.New()
        Me.m_CustomerID = CustomerID
        Me.m_CustomerAbbreviation = CustomerAbbreviation
        Me.m_AccountingID = AccountingID
        Me.m_IsIndividual = IsIndividual
        Me.m_Name = Name
        Me.m_LastName = LastName
        Me.m_FirstName = FirstName
        Me.m_Address = Address
        Me.m_Suburb = Suburb
        Me.m_State = State
        Me.m_Country = Country
        Me.m_PostCode = PostCode
        Me.m_Phone = Phone
        Me.m_Fax = Fax
        Me.m_Email = Email
        Me.m_WWW = WWW
        Me.m_CustOrderNumRequired = CustOrderNumRequired
        Me.m_IsActive = IsActive
        Me.m_LastSync = LastSync
        Me.m_LastUpdated = LastUpdated
        Me.m_UpdatedBy = UpdatedBy
        ' The array reference is stored as passed, so the caller and this object share the same
        ' byte array.
        Me.m_UpdateVer = UpdateVer
        Me.m_PriceListID = PriceListID
        Me.m_VolumeDiscount = VolumeDiscount
        Me.m_ABN = ABN
        Me.m_ACN = ACN
        Me.m_RequiresJobNumber = RequiresJobNumber
        Me.m_isShowToll = isShowToll
        Me.m_CSalesPersonId = SalesPersonID
        Me.m_CSiteAddressID = CSiteAddressID
        Me.m_CusTags = CusTags
        Me.m_Rating = Rating
        Me.m_isRequirePaperWork = isRequirePaperWork
        Me.m_CustomerTypeId = CustomerTypeId
        Me.m_LegalEntityName = LegalEntityName
        Me.m_Address2 = Address2
        Me._ProjectDetails = ProjectDetails

    End Sub

    ''' <summary>
    ''' Loads one row produced by the customer procedures. Values come out of the row as Object and
    ''' are converted implicitly when assigned to the typed fields. Any column read through
    ''' Data(name) must exist in the row's table, or the lookup throws. Only the block starting with
    ''' CustomerTypeId checks Columns.Contains, so only those later columns may be missing from the
    ''' result set.
    ''' </summary>
    Sub New(ByVal Data As DataRow)
        Me.New()
        ' CustomerID, IsIndividual, LastName, LastUpdated, UpdatedBy and UpdateVer are read
        ' without a DBNull check. The row must hold non-null values for them, or the implicit
        ' conversion throws.
        Me.m_CustomerID = Data("CustomerID")
        ' When a nullable column holds DBNull, the assignment is skipped and the default from
        ' Me.New() stays: an empty string for text, 0 for State, Country or PriceListID, and False
        ' for flags.
        If Not TypeOf Data("CustomerAbbreviation") Is DBNull Then
            Me.m_CustomerAbbreviation = Data("CustomerAbbreviation")
        End If
        If Not TypeOf Data("AccountingID") Is DBNull Then
            Me.m_AccountingID = Data("AccountingID")
        End If
        Me.m_IsIndividual = Data("IsIndividual")
        If Not TypeOf Data("Name") Is DBNull Then
            Me.m_Name = Data("Name")
        End If
        Me.m_LastName = Data("LastName")
        If Not TypeOf Data("FirstName") Is DBNull Then
            Me.m_FirstName = Data("FirstName")
        End If
        If Not TypeOf Data("Address") Is DBNull Then
            Me.m_Address = Data("Address")
        End If
        If Not TypeOf Data("Suburb") Is DBNull Then
            Me.m_Suburb = Data("Suburb")
        End If
        If Not TypeOf Data("State") Is DBNull Then
            Me.m_State = Data("State")
        End If
        If Not TypeOf Data("Country") Is DBNull Then
            Me.m_Country = Data("Country")
        End If
        If Not TypeOf Data("PostCode") Is DBNull Then
            Me.m_PostCode = Data("PostCode")
        End If
        If Not TypeOf Data("Phone") Is DBNull Then
            Me.m_Phone = Data("Phone")
        End If
        If Not TypeOf Data("Fax") Is DBNull Then
            Me.m_Fax = Data("Fax")
        End If
        If Not TypeOf Data("Email") Is DBNull Then
            Me.m_Email = Data("Email")
        End If
        If Not TypeOf Data("WWW") Is DBNull Then
            Me.m_WWW = Data("WWW")
        End If
        If Not TypeOf Data("CustOrderNumRequired") Is DBNull Then
            Me.m_CustOrderNumRequired = Data("CustOrderNumRequired")
        End If
        If Not TypeOf Data("IsActive") Is DBNull Then
            Me.m_IsActive = Data("IsActive")
        End If
        If Not TypeOf Data("LastSync") Is DBNull Then
            Me.m_LastSync = Data("LastSync")
        End If
        Me.m_LastUpdated = Data("LastUpdated")
        Me.m_UpdatedBy = Data("UpdatedBy")
        ' The version bytes are kept exactly as read. This is the same kind of value that
        ' UpdateCustomer and DeleteCustomer accept as their UpdateVer argument.
        Me.m_UpdateVer = Data("UpdateVer")
        If Not TypeOf Data("PriceListID") Is DBNull Then
            Me.m_PriceListID = Data("PriceListID")
        End If
        If Not TypeOf Data("VolumeDiscount") Is DBNull Then
            Me.m_VolumeDiscount = Data("VolumeDiscount")
        End If
        If Not TypeOf Data("ABN") Is DBNull Then
            Me.m_ABN = Data("ABN")
        End If
        If Not TypeOf Data("ACN") Is DBNull Then
            Me.m_ACN = Data("ACN")
        End If
        ' From here on, each field is first set to its empty value and then overwritten only when
        ' the column is not DBNull. A NULL column therefore always ends as False, 0 or an empty
        ' string.
        Me.m_RequiresJobNumber = False
        If Not TypeOf Data("RequiresJobNumber") Is DBNull Then
            Me.m_RequiresJobNumber = Data("RequiresJobNumber")
        End If
        Me.m_isShowToll = False
        If Not TypeOf Data("isShowToll") Is DBNull Then
            Me.m_isShowToll = Data("isShowToll")
        End If

        ' The column is read as CSalesPersonId, while the full-argument constructor names the same
        ' value SalesPersonID. Both end up in m_CSalesPersonId.
        Me.m_CSalesPersonId = 0
        If Not TypeOf Data("CSalesPersonId") Is DBNull Then
            Me.m_CSalesPersonId = Data("CSalesPersonId")
        End If

        Me.m_CSiteAddressID = 0
        If Not TypeOf Data("CSiteAddressID") Is DBNull Then
            Me.m_CSiteAddressID = Data("CSiteAddressID")
        End If

        m_CusTags = ""
        If Not TypeOf Data("CusTags") Is DBNull Then
            ' ToString is used here, so any non-null column type becomes text rather than
            ' depending on an implicit conversion to String.
            Me.m_CusTags = Data("CusTags").ToString()
        End If

        m_Rating = 0
        If Not TypeOf Data("Rating") Is DBNull Then
            Me.m_Rating = Data("Rating")
        End If
        m_isRequirePaperWork = False
        ' DBNull.Value.Equals is another form of the same null test used above. Both forms skip
        ' the assignment only when the value is DBNull.
        If Not DBNull.Value.Equals(Data("isRequirePaperWork")) Then
            Me.m_isRequirePaperWork = Data("isRequirePaperWork")
        End If

        m_CustomerTypeId = 0
        ' Columns.Contains lets a result set that lacks this column still load. For example, a row
        ' from a procedure without CustomerTypeId produces CustomerTypeId 0 instead of an
        ' exception.
        If Data.Table.Columns.Contains("CustomerTypeId") Then
            If Not DBNull.Value.Equals(Data("CustomerTypeId")) Then
                Me.m_CustomerTypeId = Data("CustomerTypeId")
            End If
        End If

        ' _InvoiceScheduleFrequency and _InvoiceScheduleDay are the backing fields Visual Basic
        ' creates for the auto-implemented properties at the end of the class. Writing them here
        ' sets those properties, and nothing is tracked.
        _InvoiceScheduleFrequency = ""
        If Data.Table.Columns.Contains("InvoiceScheduleFrequency") Then
            If Not DBNull.Value.Equals(Data("InvoiceScheduleFrequency")) Then
                Me._InvoiceScheduleFrequency = Data("InvoiceScheduleFrequency")
            End If
        End If

        _InvoiceScheduleDay = ""
        If Data.Table.Columns.Contains("InvoiceScheduleDay") Then
            If Not DBNull.Value.Equals(Data("InvoiceScheduleDay")) Then
                Me._InvoiceScheduleDay = Data("InvoiceScheduleDay")
            End If
        End If

        ' Address2, LegalEntityName, MYOBInvoiceTemplate and ProjectDetails follow the same
        ' pattern. If the column is missing or NULL, the field stays an empty string rather than
        ' Nothing.
        m_Address2 = ""
        If Data.Table.Columns.Contains("Address2") Then
            If Not DBNull.Value.Equals(Data("Address2")) Then
                Me.m_Address2 = Data("Address2")
            End If
        End If
        m_LegalEntityName = ""
        If Data.Table.Columns.Contains("LegalEntityName") Then
            If Not DBNull.Value.Equals(Data("LegalEntityName")) Then
                Me.m_LegalEntityName = Data("LegalEntityName")
            End If
        End If
        _MYOBInvoiceTemplate = ""
        If Data.Table.Columns.Contains("MYOBInvoiceTemplate") Then
            If Not DBNull.Value.Equals(Data("MYOBInvoiceTemplate")) Then
                Me._MYOBInvoiceTemplate = Data("MYOBInvoiceTemplate")
            End If
        End If

        _ProjectDetails = ""
        If Data.Table.Columns.Contains("ProjectDetails") Then
            If Not DBNull.Value.Equals(Data("ProjectDetails")) Then
                Me._ProjectDetails = Data("ProjectDetails")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the raw DataSet from Customer_SelectAll, called with no parameters. On an exception
    ''' it logs and reaches End Function with no Return, so it gives back Nothing. Callers must test
    ''' for Nothing before reading Tables.
    ''' </summary>
    Public Shared Function SelectAllCustomer() As DataSet

        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_SelectAll", Nothing)
        Catch ex As Exception
            ' The exception is not rethrown. Its message and stack trace go to LogError.Write, and
            ' the caller only sees the Nothing result.
            Library.Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

    End Function


    ''' <summary>
    ''' Builds one Customer per row of the result. If any row fails to convert, the exception is
    ''' caught and logged, and the function returns Nothing rather than the customers built so far.
    ''' </summary>
    Public Shared Function SelectAllAsListCustomer() As List(Of Customer)

        Dim results As List(Of Customer) = New List(Of Customer)
        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_SelectAll", Nothing)

            ' Only Tables(0) is read; any further result sets from the procedure are ignored.
            For Each dr As DataRow In ds.Tables(0).Rows
                'pass the datarow to the constructor for the new object
                results.Add(New Customer(dr))
            Next
            Return results
        Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

    End Function

    ''' <summary>
    ''' Looks up a single customer by id through Customer_Select. It returns Nothing for an empty
    ''' result or after a logged exception.
    ''' </summary>
    Public Shared Function SelectCustomer(ByVal CustomerID As Integer) As Customer

        Dim arParams(0) As SqlParameter
        ' Size is not meaningful for a fixed-length Int parameter, so 0 here has no effect on the
        ' value sent.
        arParams(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        arParams(0).Direction = System.Data.ParameterDirection.Input
        arParams(0).Value = CustomerID
        Try
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_Select", arParams)
            ' The empty cases are checked in this order: no DataSet, then no table, then no rows.
            ' Each returns Nothing before Rows(0) could throw.
            If ds Is Nothing Then
                Return Nothing
            End If
            If ds.Tables.Count < 1 Then
                Return Nothing
            End If
            If ds.Tables(0).Rows.Count < 1 Then
                Return Nothing
            End If
            ' If the procedure returns more than one row, only the first is turned into a
            ' Customer.
            Return New Customer(ds.Tables(0).Rows(0))
        Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

    End Function

    ''' <summary>
    ''' Sends all forty values to Customer_Update as input parameters and reads nothing back. The
    ''' command is a stored procedure, so parameters bind by their @ names. The array order matters
    ''' only for this function's own indexing, not for the procedure.
    ''' </summary>
    Public Shared Function UpdateCustomer(ByVal CustomerID As Integer, ByVal CustomerAbbreviation As String, ByVal AccountingID As String, ByVal IsIndividual As Boolean, ByVal Name As String, ByVal LastName As String, ByVal FirstName As String, ByVal Address As String, ByVal Suburb As String, ByVal State As Integer, ByVal Country As Integer, ByVal PostCode As String, ByVal Phone As String, ByVal Fax As String, ByVal Email As String, ByVal WWW As String, ByVal CustOrderNumRequired As Boolean, ByVal IsActive As Boolean, ByVal LastSync As DateTime, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByVal UpdateVer() As Byte, ByVal PriceListID As Integer, ByVal VolumeDiscount As Decimal, ByVal ABN As String, ByVal ACN As String, ByVal RequiresJobNumber As Boolean, ByVal isShowToll As Boolean, ByVal CSalesPersonId As Integer, ByVal CSiteAddressID As Integer, ByVal CusTags As String, ByVal Rating As Decimal, ByVal isRequirePaperWork As Boolean, ByVal CustomerTypeId As Integer, ByVal InvoiceScheduleFrequency As String, ByVal InvoiceScheduleDay As String, ByVal Address2 As String, ByVal LegalEntityName As String, ByVal MYOBInvoiceTemplate As String, ByVal ProjectDetails As String) As Integer

        ' arParams(39) declares indexes 0 through 39, which is 40 parameters. Adding a column
        ' means raising this bound and filling the new index.
        Dim arParams(39) As SqlParameter
        arParams(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        arParams(0).Direction = System.Data.ParameterDirection.Input
        arParams(0).Value = CustomerID
        arParams(1) = New SqlParameter("@CustomerAbbreviation", SqlDbType.NVarChar, 255)
        arParams(1).Direction = System.Data.ParameterDirection.Input
        arParams(1).Value = CustomerAbbreviation
        arParams(2) = New SqlParameter("@AccountingID", SqlDbType.NVarChar, 40)
        arParams(2).Direction = System.Data.ParameterDirection.Input
        arParams(2).Value = AccountingID
        arParams(3) = New SqlParameter("@IsIndividual", SqlDbType.Bit, 0)
        arParams(3).Direction = System.Data.ParameterDirection.Input
        arParams(3).Value = IsIndividual
        arParams(4) = New SqlParameter("@Name", SqlDbType.NVarChar, 255)
        arParams(4).Direction = System.Data.ParameterDirection.Input
        arParams(4).Value = Name
        arParams(5) = New SqlParameter("@LastName", SqlDbType.NVarChar, 255)
        arParams(5).Direction = System.Data.ParameterDirection.Input
        arParams(5).Value = LastName
        arParams(6) = New SqlParameter("@FirstName", SqlDbType.NVarChar, 255)
        arParams(6).Direction = System.Data.ParameterDirection.Input
        arParams(6).Value = FirstName
        arParams(7) = New SqlParameter("@Address", SqlDbType.NVarChar, 255)
        arParams(7).Direction = System.Data.ParameterDirection.Input
        arParams(7).Value = Address
        arParams(8) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 50)
        arParams(8).Direction = System.Data.ParameterDirection.Input
        arParams(8).Value = Suburb
        arParams(9) = New SqlParameter("@State", SqlDbType.Int, 0)
        arParams(9).Direction = System.Data.ParameterDirection.Input
        arParams(9).Value = State
        arParams(10) = New SqlParameter("@Country", SqlDbType.Int, 0)
        arParams(10).Direction = System.Data.ParameterDirection.Input
        arParams(10).Value = Country
        arParams(11) = New SqlParameter("@PostCode", SqlDbType.Char, 6)
        arParams(11).Direction = System.Data.ParameterDirection.Input
        arParams(11).Value = PostCode
        arParams(12) = New SqlParameter("@Phone", SqlDbType.NVarChar, 20)
        arParams(12).Direction = System.Data.ParameterDirection.Input
        arParams(12).Value = Phone
        arParams(13) = New SqlParameter("@Fax", SqlDbType.Char, 20)
        arParams(13).Direction = System.Data.ParameterDirection.Input
        arParams(13).Value = Fax
        arParams(14) = New SqlParameter("@Email", SqlDbType.NVarChar, 150)
        arParams(14).Direction = System.Data.ParameterDirection.Input
        arParams(14).Value = Email
        arParams(15) = New SqlParameter("@WWW", SqlDbType.NVarChar, 150)
        arParams(15).Direction = System.Data.ParameterDirection.Input
        arParams(15).Value = WWW
        arParams(16) = New SqlParameter("@CustOrderNumRequired", SqlDbType.Bit, 0)
        arParams(16).Direction = System.Data.ParameterDirection.Input
        arParams(16).Value = CustOrderNumRequired
        arParams(17) = New SqlParameter("@IsActive", SqlDbType.Bit, 0)
        arParams(17).Direction = System.Data.ParameterDirection.Input
        arParams(17).Value = IsActive
        arParams(18) = New SqlParameter("@LastSync", SqlDbType.DateTime, 0)
        arParams(18).Direction = System.Data.ParameterDirection.Input
        ' A LastSync with a year of 1900 or earlier is treated as unset and sent as NULL. The
        ' default DateTime (year 1) left by the parameterless constructor therefore becomes NULL,
        ' while 1901-01-01 is sent unchanged.
        If LastSync.Year > 1900 Then
            arParams(18).Value = LastSync
        Else
            arParams(18).Value = DBNull.Value
        End If
        arParams(19) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        arParams(19).Direction = System.Data.ParameterDirection.Input
        ' LastUpdated is never sent as NULL. An unset value (year 1900 or earlier) is replaced by
        ' Now.Date, so an update run at 15:40 stores midnight of that same day.
        If LastUpdated.Year > 1900 Then
            arParams(19).Value = LastUpdated
        Else
            arParams(19).Value = Now.Date
        End If
        arParams(20) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        arParams(20).Direction = System.Data.ParameterDirection.Input
        arParams(20).Value = UpdatedBy
        ' SqlDbType.Timestamp with size 8 is SQL Server's eight-byte rowversion type. The caller's
        ' bytes are passed through unchanged.
        arParams(21) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        arParams(21).Direction = System.Data.ParameterDirection.Input
        arParams(21).Value = UpdateVer
        arParams(22) = New SqlParameter("@PriceListID", SqlDbType.Int, 0)
        arParams(22).Direction = System.Data.ParameterDirection.Input
        arParams(22).Value = PriceListID
        arParams(23) = New SqlParameter("@VolumeDiscount", SqlDbType.Decimal, 0)
        arParams(23).Direction = System.Data.ParameterDirection.Input
        arParams(23).Value = VolumeDiscount
        arParams(24) = New SqlParameter("@ABN", SqlDbType.VarChar, 50)
        arParams(24).Direction = System.Data.ParameterDirection.Input
        arParams(24).Value = ABN
        arParams(25) = New SqlParameter("@ACN", SqlDbType.VarChar, 50)
        arParams(25).Direction = System.Data.ParameterDirection.Input
        arParams(25).Value = ACN
        arParams(26) = New SqlParameter("@RequiresJobNumber", SqlDbType.Bit)
        arParams(26).Direction = System.Data.ParameterDirection.Input
        arParams(26).Value = RequiresJobNumber

        arParams(27) = New SqlParameter("@isShowToll", SqlDbType.Bit)
        arParams(27).Direction = System.Data.ParameterDirection.Input
        arParams(27).Value = isShowToll

        arParams(28) = New SqlParameter("@CSalesPersonId", SqlDbType.Int)
        arParams(28).Direction = System.Data.ParameterDirection.Input
        ' An id of 0 or less means none and goes out as NULL. The same rule applies to
        ' CSiteAddressID and CustomerTypeId below. For example, a NULL CustomerTypeId loaded as 0
        ' by the DataRow constructor is written back as NULL, so the round trip preserves NULL.
        If CSalesPersonId > 0 Then
            arParams(28).Value = CSalesPersonId
        Else
            arParams(28).Value = DBNull.Value
        End If

        arParams(29) = New SqlParameter("@CSiteAddressID", SqlDbType.Int)
        arParams(29).Direction = System.Data.ParameterDirection.Input
        If CSiteAddressID > 0 Then
            arParams(29).Value = CSiteAddressID
        Else
            arParams(29).Value = DBNull.Value
        End If

        arParams(30) = New SqlParameter("@CusTags", SqlDbType.VarChar, 255)
        arParams(30).Direction = System.Data.ParameterDirection.Input
        arParams(30).Value = CusTags

        ' Rating arrives as Decimal but the parameter type is SmallInt, so the value is converted
        ' to a 16-bit integer when the command executes.
        arParams(31) = New SqlParameter("@Rating", SqlDbType.SmallInt)
        arParams(31).Direction = System.Data.ParameterDirection.Input
        arParams(31).Value = Rating

        arParams(32) = New SqlParameter("@isRequirePaperWork", SqlDbType.Bit)
        arParams(32).Direction = System.Data.ParameterDirection.Input
        arParams(32).Value = isRequirePaperWork

        arParams(33) = New SqlParameter("@CustomerTypeId", SqlDbType.Int)
        arParams(33).Direction = System.Data.ParameterDirection.Input
        If CustomerTypeId > 0 Then
            arParams(33).Value = CustomerTypeId
        Else
            arParams(33).Value = DBNull.Value
        End If

        ' VarChar with no size lets the provider take the length from the value supplied. The last
        ' six string parameters therefore carry no fixed limit on this side.
        arParams(34) = New SqlParameter("@InvoiceScheduleFrequency", SqlDbType.VarChar)
        arParams(34).Direction = System.Data.ParameterDirection.Input
        arParams(34).Value = InvoiceScheduleFrequency

        arParams(35) = New SqlParameter("@InvoiceScheduleDay", SqlDbType.VarChar)
        arParams(35).Direction = System.Data.ParameterDirection.Input
        arParams(35).Value = InvoiceScheduleDay

        arParams(36) = New SqlParameter("@Address2", SqlDbType.VarChar)
        arParams(36).Direction = System.Data.ParameterDirection.Input
        arParams(36).Value = Address2

        arParams(37) = New SqlParameter("@LegalEntityName", SqlDbType.VarChar)
        arParams(37).Direction = System.Data.ParameterDirection.Input
        arParams(37).Value = LegalEntityName

        arParams(38) = New SqlParameter("@MYOBInvoiceTemplate", SqlDbType.VarChar)
        arParams(38).Direction = System.Data.ParameterDirection.Input
        arParams(38).Value = MYOBInvoiceTemplate

        arParams(39) = New SqlParameter("@ProjectDetails", SqlDbType.VarChar)
        arParams(39).Direction = System.Data.ParameterDirection.Input
        arParams(39).Value = ProjectDetails

        ' The scalar result is discarded. Success means only that no exception was raised, so 0 is
        ' returned even if the procedure touched no rows.
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_Update", arParams)
            Return 0
        Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        ' This line is reached only after the Catch has logged, so -1 always means an exception
        ' occurred.
        Return -1

    End Function

    ''' <summary>
    ''' Deletes by id and passes the row version bytes to Customer_Delete. It returns 0 when the
    ''' call raises no exception and -1 after logging one. Whether a row was actually removed is not
    ''' reported.
    ''' </summary>
    Public Shared Function DeleteCustomer(ByVal CustomerID As Integer, ByVal UpdateVer() As Byte) As Integer

        Dim arParams(1) As SqlParameter
        arParams(0) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        arParams(0).Direction = System.Data.ParameterDirection.Input
        arParams(0).Value = CustomerID
        arParams(1) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        arParams(1).Direction = System.Data.ParameterDirection.Input
        arParams(1).Value = UpdateVer
        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_Delete", arParams)
            Return 0
        Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Creates a customer through Customer_Insert. CustomerID and UpdateVer are ByRef and bound to
    ''' InputOutput parameters, so on success the caller's variables receive whatever the procedure
    ''' writes into them. If the procedure call throws, both keep their incoming values and -1 is
    ''' returned.
    ''' </summary>
    Public Shared Function InsertCustomer(ByVal CustomerAbbreviation As String, ByVal AccountingID As String, ByVal IsIndividual As Boolean, ByVal Name As String, ByVal LastName As String, ByVal FirstName As String, ByVal Address As String, ByVal Suburb As String, ByVal State As Integer, ByVal Country As Integer, ByVal PostCode As String, ByVal Phone As String, ByVal Fax As String, ByVal Email As String, ByVal WWW As String, ByVal CustOrderNumRequired As Boolean, ByVal IsActive As Boolean, ByVal LastSync As DateTime, ByVal LastUpdated As DateTime, ByVal UpdatedBy As Integer, ByRef UpdateVer() As Byte, ByVal PriceListID As Integer, ByVal VolumeDiscount As Decimal, ByRef CustomerID As Integer, ByVal ABN As String, ByVal ACN As String, ByVal RequiresJobNumber As Boolean, ByVal isShowToll As Boolean, ByVal CSalesPersonId As Integer, ByVal CSiteAddressID As Integer, ByVal CusTags As String, ByVal Rating As Decimal, ByVal isRequirePaperWork As Boolean, ByVal CustomerTypeId As Integer, ByVal InvoiceScheduleFrequency As String, ByVal InvoiceScheduleDay As String, ByVal Address2 As String, ByVal LegalEntityName As String, ByVal MYOBInvoiceTemplate As String, ByVal ProjectDetails As String) As Integer

        Dim arParams(39) As SqlParameter
        ' The parameter layout differs from UpdateCustomer: CustomerID sits at index 23 here
        ' instead of 0. The read-back after execution depends on indexes 20 and 23 staying where
        ' they are.
        arParams(0) = New SqlParameter("@CustomerAbbreviation", SqlDbType.NVarChar, 255)
        arParams(0).Direction = System.Data.ParameterDirection.Input
        arParams(0).Value = CustomerAbbreviation
        arParams(1) = New SqlParameter("@AccountingID", SqlDbType.NVarChar, 40)
        arParams(1).Direction = System.Data.ParameterDirection.Input
        arParams(1).Value = AccountingID
        arParams(2) = New SqlParameter("@IsIndividual", SqlDbType.Bit, 0)
        arParams(2).Direction = System.Data.ParameterDirection.Input
        arParams(2).Value = IsIndividual
        arParams(3) = New SqlParameter("@Name", SqlDbType.NVarChar, 255)
        arParams(3).Direction = System.Data.ParameterDirection.Input
        arParams(3).Value = Name
        arParams(4) = New SqlParameter("@LastName", SqlDbType.NVarChar, 255)
        arParams(4).Direction = System.Data.ParameterDirection.Input
        arParams(4).Value = LastName
        arParams(5) = New SqlParameter("@FirstName", SqlDbType.NVarChar, 255)
        arParams(5).Direction = System.Data.ParameterDirection.Input
        arParams(5).Value = FirstName
        arParams(6) = New SqlParameter("@Address", SqlDbType.NVarChar, 255)
        arParams(6).Direction = System.Data.ParameterDirection.Input
        arParams(6).Value = Address
        arParams(7) = New SqlParameter("@Suburb", SqlDbType.NVarChar, 50)
        arParams(7).Direction = System.Data.ParameterDirection.Input
        arParams(7).Value = Suburb
        arParams(8) = New SqlParameter("@State", SqlDbType.Int, 0)
        arParams(8).Direction = System.Data.ParameterDirection.Input
        arParams(8).Value = State
        arParams(9) = New SqlParameter("@Country", SqlDbType.Int, 0)
        arParams(9).Direction = System.Data.ParameterDirection.Input
        arParams(9).Value = Country
        arParams(10) = New SqlParameter("@PostCode", SqlDbType.Char, 6)
        arParams(10).Direction = System.Data.ParameterDirection.Input
        arParams(10).Value = PostCode
        arParams(11) = New SqlParameter("@Phone", SqlDbType.NVarChar, 20)
        arParams(11).Direction = System.Data.ParameterDirection.Input
        arParams(11).Value = Phone
        arParams(12) = New SqlParameter("@Fax", SqlDbType.Char, 20)
        arParams(12).Direction = System.Data.ParameterDirection.Input
        arParams(12).Value = Fax
        arParams(13) = New SqlParameter("@Email", SqlDbType.NVarChar, 150)
        arParams(13).Direction = System.Data.ParameterDirection.Input
        arParams(13).Value = Email
        arParams(14) = New SqlParameter("@WWW", SqlDbType.NVarChar, 150)
        arParams(14).Direction = System.Data.ParameterDirection.Input
        arParams(14).Value = WWW
        arParams(15) = New SqlParameter("@CustOrderNumRequired", SqlDbType.Bit, 0)
        arParams(15).Direction = System.Data.ParameterDirection.Input
        arParams(15).Value = CustOrderNumRequired
        arParams(16) = New SqlParameter("@IsActive", SqlDbType.Bit, 0)
        arParams(16).Direction = System.Data.ParameterDirection.Input
        arParams(16).Value = IsActive
        arParams(17) = New SqlParameter("@LastSync", SqlDbType.DateTime, 0)
        arParams(17).Direction = System.Data.ParameterDirection.Input
        ' LastSync and LastUpdated are sent exactly as given. The year-1900 substitution that
        ' UpdateCustomer applies is not done here.
        arParams(17).Value = LastSync
        arParams(18) = New SqlParameter("@LastUpdated", SqlDbType.DateTime, 0)
        arParams(18).Direction = System.Data.ParameterDirection.Input
        arParams(18).Value = LastUpdated
        arParams(19) = New SqlParameter("@UpdatedBy", SqlDbType.Int, 0)
        arParams(19).Direction = System.Data.ParameterDirection.Input
        arParams(19).Value = UpdatedBy
        arParams(20) = New SqlParameter("@UpdateVer", SqlDbType.Timestamp, 8)
        ' InputOutput sends the caller's bytes in, and the procedure can return a new row version
        ' in the same parameter.
        arParams(20).Direction = System.Data.ParameterDirection.InputOutput
        arParams(20).Value = UpdateVer
        arParams(21) = New SqlParameter("@PriceListID", SqlDbType.Int, 0)
        arParams(21).Direction = System.Data.ParameterDirection.Input
        arParams(21).Value = PriceListID
        arParams(22) = New SqlParameter("@VolumeDiscount", SqlDbType.Decimal, 0)
        arParams(22).Direction = System.Data.ParameterDirection.Input
        arParams(22).Value = VolumeDiscount
        arParams(23) = New SqlParameter("@CustomerID", SqlDbType.Int, 0)
        ' The incoming CustomerID is sent, and whatever the procedure assigns to @CustomerID is
        ' available in this parameter after execution.
        arParams(23).Direction = System.Data.ParameterDirection.InputOutput
        arParams(23).Value = CustomerID
        arParams(24) = New SqlParameter("@ABN", SqlDbType.VarChar, 50)
        arParams(24).Direction = System.Data.ParameterDirection.Input
        arParams(24).Value = ABN
        arParams(25) = New SqlParameter("@ACN", SqlDbType.VarChar, 50)
        arParams(25).Direction = System.Data.ParameterDirection.Input
        arParams(25).Value = ACN

        arParams(26) = New SqlParameter("@RequiresJobNumber", SqlDbType.Bit)
        arParams(26).Direction = System.Data.ParameterDirection.Input
        arParams(26).Value = RequiresJobNumber

        arParams(27) = New SqlParameter("@isShowToll", SqlDbType.Bit)
        arParams(27).Direction = System.Data.ParameterDirection.Input
        arParams(27).Value = isShowToll

        arParams(28) = New SqlParameter("@CSalesPersonId", SqlDbType.Int)
        arParams(28).Direction = System.Data.ParameterDirection.Input
        If CSalesPersonId > 0 Then
            arParams(28).Value = CSalesPersonId
        Else
            arParams(28).Value = DBNull.Value
        End If

        arParams(29) = New SqlParameter("@CSiteAddressID", SqlDbType.Int)
        arParams(29).Direction = System.Data.ParameterDirection.Input
        If CSiteAddressID > 0 Then
            arParams(29).Value = CSiteAddressID
        Else
            arParams(29).Value = DBNull.Value
        End If

        arParams(30) = New SqlParameter("@CusTags", SqlDbType.VarChar, 255)
        arParams(30).Direction = System.Data.ParameterDirection.Input
        arParams(30).Value = CusTags

        arParams(31) = New SqlParameter("@Rating", SqlDbType.SmallInt)
        arParams(31).Direction = System.Data.ParameterDirection.Input
        arParams(31).Value = Rating

        arParams(32) = New SqlParameter("@isRequirePaperWork", SqlDbType.Bit)
        arParams(32).Direction = System.Data.ParameterDirection.Input
        arParams(32).Value = isRequirePaperWork

        arParams(33) = New SqlParameter("@CustomerTypeId", SqlDbType.Int)
        arParams(33).Direction = System.Data.ParameterDirection.Input
        If CustomerTypeId > 0 Then
            arParams(33).Value = CustomerTypeId
        Else
            arParams(33).Value = DBNull.Value
        End If

        arParams(34) = New SqlParameter("@InvoiceScheduleFrequency", SqlDbType.VarChar)
        arParams(34).Direction = System.Data.ParameterDirection.Input
        arParams(34).Value = InvoiceScheduleFrequency

        arParams(35) = New SqlParameter("@InvoiceScheduleDay", SqlDbType.VarChar)
        arParams(35).Direction = System.Data.ParameterDirection.Input
        arParams(35).Value = InvoiceScheduleDay

        arParams(36) = New SqlParameter("@Address2", SqlDbType.VarChar)
        arParams(36).Direction = System.Data.ParameterDirection.Input
        arParams(36).Value = Address2

        arParams(37) = New SqlParameter("@LegalEntityName", SqlDbType.VarChar)
        arParams(37).Direction = System.Data.ParameterDirection.Input
        arParams(37).Value = LegalEntityName

        arParams(38) = New SqlParameter("@MYOBInvoiceTemplate", SqlDbType.VarChar)
        arParams(38).Direction = System.Data.ParameterDirection.Input
        arParams(38).Value = MYOBInvoiceTemplate

        arParams(39) = New SqlParameter("@ProjectDetails", SqlDbType.VarChar)
        arParams(39).Direction = System.Data.ParameterDirection.Input
        arParams(39).Value = ProjectDetails


        Try
            SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Customer_Insert", arParams)
            ' Output values exist only after the command has run, so these reads must stay after
            ' ExecuteScalar. If the procedure leaves an output as DBNull, CType or CInt throws,
            ' the Catch logs it, and -1 is returned.
            UpdateVer = CType(arParams(20).Value, Byte())
            CustomerID = CInt(arParams(23).Value)
            Return 0
        Catch ex As Exception
            Library.Errors.LogError.Write(ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try

        Return -1

    End Function


    ''' <summary>
    ''' These are the backing fields for the properties. The constructors write them directly,
    ''' bypassing change tracking.
    ''' </summary>
    Private m_CustomerID As Integer
    Private m_CSiteAddressID As Integer
    ''' <summary>
    ''' m_CSalesPersonId backs the CSalePersonId property and is filled from the CSalesPersonId
    ''' column.
    ''' </summary>
    Private m_CSalesPersonId As Integer
    Private m_CustomerAbbreviation As String
    Private m_AccountingID As String
    Private m_IsIndividual As Boolean
    Private m_Name As String
    Private m_LastName As String
    Private m_FirstName As String
    Private m_Address As String
    Private m_Suburb As String
    Private m_State As Integer
    Private m_Country As Integer
    Private m_PostCode As String
    Private m_Phone As String
    Private m_Fax As String
    Private m_Email As String
    Private m_WWW As String
    Private m_CustOrderNumRequired As Boolean
    Private m_IsActive As Boolean
    Private m_LastSync As DateTime
    Private m_LastUpdated As DateTime
    Private m_UpdatedBy As Integer
    ''' <summary>
    ''' Row version bytes from the UpdateVer column; the parameterless constructor leaves this as
    ''' Nothing.
    ''' </summary>
    Private m_UpdateVer() As Byte
    Private m_PriceListID As Integer
    Private m_VolumeDiscount As Decimal
    Private m_isShowToll As Boolean
    Private m_ABN As String
    Private m_ACN As String
    Private m_RequiresJobNumber As Boolean
    Private m_CusTags As String
    Private m_Rating As Decimal
    Private m_isRequirePaperWork As Boolean
    Private m_CustomerTypeId As Integer
    Private m_LegalEntityName As String
    Private m_Address2 As String
    Private _ProjectDetails As String
    Private _MYOBInvoiceTemplate As String

    ''' <summary>
    ''' Sets every value to its empty form: empty strings for text and 0 for numbers. Boolean and
    ''' DateTime fields get Nothing, which in Visual Basic means False and DateTime.MinValue (year
    ''' 1). _ProjectDetails and _MYOBInvoiceTemplate are not assigned here, so they start as Nothing
    ''' rather than an empty string.
    ''' </summary>
    Public Sub New()
        Me.m_CustomerID = 0
        Me.m_CustomerAbbreviation = ""
        Me.m_AccountingID = ""
        Me.m_IsIndividual = Nothing
        Me.m_Name = ""
        Me.m_LastName = ""
        Me.m_FirstName = ""
        Me.m_Address = ""
        Me.m_Suburb = ""
        Me.m_State = 0
        Me.m_Country = 0
        Me.m_PostCode = ""
        Me.m_Phone = ""
        Me.m_Fax = ""
        Me.m_Email = ""
        Me.m_WWW = ""
        Me.m_CustOrderNumRequired = Nothing
        Me.m_IsActive = Nothing
        Me.m_LastSync = Nothing
        Me.m_LastUpdated = Nothing
        Me.m_UpdatedBy = 0
        Me.m_UpdateVer = Nothing
        Me.m_PriceListID = 0
        Me.m_VolumeDiscount = 0
        Me.m_ABN = ""
        Me.m_ACN = ""
        Me.m_RequiresJobNumber = Nothing
        Me.m_CusTags = ""
        Me.m_Rating = 0
        Me.m_isRequirePaperWork = Nothing
        ' Nothing assigned to an Integer gives 0, which is the value UpdateCustomer and
        ' InsertCustomer send as NULL.
        Me.m_CustomerTypeId = Nothing
        Me.m_LegalEntityName = ""
        Me.m_Address2 = ""
        ' The tracking list is created last. Every other constructor calls this one first, and
        ' each tracked setter would throw if the list were Nothing.
        Me.fieldsHasbeenSet = New List(Of String)
    End Sub

    Public Property CSiteAddressID() As Integer
        Get
            Return m_CSiteAddressID
        End Get
        Set(ByVal value As Integer)
            m_CSiteAddressID = value
            If Not fieldsHasbeenSet.Contains("CSiteAddressID") Then
                fieldsHasbeenSet.Add("CSiteAddressID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' With no access modifier, Address2 is Public like the other properties.
    ''' </summary>
    Property Address2() As String
        Get
            Return m_Address2
        End Get
        Set(ByVal value As String)
            m_Address2 = value
            If Not fieldsHasbeenSet.Contains("Address2") Then
                fieldsHasbeenSet.Add("Address2")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The name recorded in UpdatedFields is CSalePersonId, matching this property. It differs from
    ''' the CSalesPersonId column and parameter name.
    ''' </summary>
    Public Property CSalePersonId() As Integer
        Get
            Return m_CSalesPersonId
        End Get
        Set(ByVal value As Integer)
            m_CSalesPersonId = value
            If Not fieldsHasbeenSet.Contains("CSalePersonId") Then
                fieldsHasbeenSet.Add("CSalePersonId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting CustomerID is tracked like any other field, even though UpdateCustomer uses the id
    ''' to identify the row.
    ''' </summary>
    Public Property CustomerID() As Integer
        Get
            Return m_CustomerID
        End Get
        Set(ByVal value As Integer)
            m_CustomerID = value
            If Not fieldsHasbeenSet.Contains("CustomerID") Then
                fieldsHasbeenSet.Add("CustomerID")
            End If
        End Set
    End Property
    Public Property ABN() As String
        Get
            Return m_ABN
        End Get
        Set(ByVal value As String)
            m_ABN = value
            If Not fieldsHasbeenSet.Contains("ABN") Then
                fieldsHasbeenSet.Add("ABN")
            End If
        End Set
    End Property
    Public Property ACN() As String
        Get
            Return m_ACN
        End Get
        Set(ByVal value As String)
            m_ACN = value
            If Not fieldsHasbeenSet.Contains("ACN") Then
                fieldsHasbeenSet.Add("ACN")
            End If
        End Set
    End Property
    Public Property CustomerAbbreviation() As String
        Get
            Return m_CustomerAbbreviation
        End Get
        Set(ByVal value As String)
            m_CustomerAbbreviation = value
            If Not fieldsHasbeenSet.Contains("CustomerAbbreviation") Then
                fieldsHasbeenSet.Add("CustomerAbbreviation")
            End If
        End Set
    End Property
    Public Property AccountingID() As String
        Get
            Return m_AccountingID
        End Get
        Set(ByVal value As String)
            m_AccountingID = value
            If Not fieldsHasbeenSet.Contains("AccountingID") Then
                fieldsHasbeenSet.Add("AccountingID")
            End If
        End Set
    End Property
    Public Property IsIndividual() As Boolean
        Get
            Return m_IsIndividual
        End Get
        Set(ByVal value As Boolean)
            m_IsIndividual = value
            If Not fieldsHasbeenSet.Contains("IsIndividual") Then
                fieldsHasbeenSet.Add("IsIndividual")
            End If
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
            If Not fieldsHasbeenSet.Contains("Name") Then
                fieldsHasbeenSet.Add("Name")
            End If
        End Set
    End Property
    Public Property LastName() As String
        Get
            Return m_LastName
        End Get
        Set(ByVal value As String)
            m_LastName = value
            If Not fieldsHasbeenSet.Contains("LastName") Then
                fieldsHasbeenSet.Add("LastName")
            End If
        End Set
    End Property
    Public Property FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(ByVal value As String)
            m_FirstName = value
            If Not fieldsHasbeenSet.Contains("FirstName") Then
                fieldsHasbeenSet.Add("FirstName")
            End If
        End Set
    End Property
    Public Property Address() As String
        Get
            Return m_Address
        End Get
        Set(ByVal value As String)
            m_Address = value
            If Not fieldsHasbeenSet.Contains("Address") Then
                fieldsHasbeenSet.Add("Address")
            End If
        End Set
    End Property
    Public Property Suburb() As String
        Get
            Return m_Suburb
        End Get
        Set(ByVal value As String)
            m_Suburb = value
            If Not fieldsHasbeenSet.Contains("Suburb") Then
                fieldsHasbeenSet.Add("Suburb")
            End If
        End Set
    End Property
    Public Property State() As Integer
        Get
            Return m_State
        End Get
        Set(ByVal value As Integer)
            m_State = value
            If Not fieldsHasbeenSet.Contains("State") Then
                fieldsHasbeenSet.Add("State")
            End If
        End Set
    End Property
    Public Property Country() As Integer
        Get
            Return m_Country
        End Get
        Set(ByVal value As Integer)
            m_Country = value
            If Not fieldsHasbeenSet.Contains("Country") Then
                fieldsHasbeenSet.Add("Country")
            End If
        End Set
    End Property
    Public Property PostCode() As String
        Get
            Return m_PostCode
        End Get
        Set(ByVal value As String)
            m_PostCode = value
            If Not fieldsHasbeenSet.Contains("PostCode") Then
                fieldsHasbeenSet.Add("PostCode")
            End If
        End Set
    End Property
    Public Property Phone() As String
        Get
            Return m_Phone
        End Get
        Set(ByVal value As String)
            m_Phone = value
            If Not fieldsHasbeenSet.Contains("Phone") Then
                fieldsHasbeenSet.Add("Phone")
            End If
        End Set
    End Property
    Public Property Fax() As String
        Get
            Return m_Fax
        End Get
        Set(ByVal value As String)
            m_Fax = value
            If Not fieldsHasbeenSet.Contains("Fax") Then
                fieldsHasbeenSet.Add("Fax")
            End If
        End Set
    End Property
    Public Property Email() As String
        Get
            Return m_Email
        End Get
        Set(ByVal value As String)
            m_Email = value
            If Not fieldsHasbeenSet.Contains("Email") Then
                fieldsHasbeenSet.Add("Email")
            End If
        End Set
    End Property
    Public Property WWW() As String
        Get
            Return m_WWW
        End Get
        Set(ByVal value As String)
            m_WWW = value
            If Not fieldsHasbeenSet.Contains("WWW") Then
                fieldsHasbeenSet.Add("WWW")
            End If
        End Set
    End Property
    Public Property CustOrderNumRequired() As Boolean
        Get
            Return m_CustOrderNumRequired
        End Get
        Set(ByVal value As Boolean)
            m_CustOrderNumRequired = value
            If Not fieldsHasbeenSet.Contains("CustOrderNumRequired") Then
                fieldsHasbeenSet.Add("CustOrderNumRequired")
            End If
        End Set
    End Property
    Public Property IsActive() As Boolean
        Get
            Return m_IsActive
        End Get
        Set(ByVal value As Boolean)
            m_IsActive = value
            If Not fieldsHasbeenSet.Contains("IsActive") Then
                fieldsHasbeenSet.Add("IsActive")
            End If
        End Set
    End Property
    ''' <summary>
    ''' The setters for LastSync, LastUpdated, UpdatedBy and UpdateVer record nothing, so these four
    ''' never appear in UpdatedFields.
    ''' </summary>
    Public Property LastSync() As DateTime
        Get
            Return m_LastSync
        End Get
        Set(ByVal value As DateTime)
            m_LastSync = value
        End Set
    End Property
    Public Property LastUpdated() As DateTime
        Get
            Return m_LastUpdated
        End Get
        Set(ByVal value As DateTime)
            m_LastUpdated = value
        End Set
    End Property
    Public Property UpdatedBy() As Integer
        Get
            Return m_UpdatedBy
        End Get
        Set(ByVal value As Integer)
            m_UpdatedBy = value
        End Set
    End Property
    Public Property UpdateVer() As Byte()
        Get
            Return m_UpdateVer
        End Get
        Set(ByVal value As Byte())
            m_UpdateVer = value
        End Set
    End Property
    Public Property PriceListID() As Integer
        Get
            Return m_PriceListID
        End Get
        Set(ByVal value As Integer)
            m_PriceListID = value
            If Not fieldsHasbeenSet.Contains("PriceListID") Then
                fieldsHasbeenSet.Add("PriceListID")
            End If
        End Set
    End Property
    Public Property VolumeDiscount() As Decimal
        Get
            Return m_VolumeDiscount
        End Get
        Set(ByVal value As Decimal)
            m_VolumeDiscount = value
            If Not fieldsHasbeenSet.Contains("VolumeDiscount") Then
                fieldsHasbeenSet.Add("VolumeDiscount")
            End If
        End Set
    End Property

    ''' <summary>
    ''' MYOBData and the two invoice schedule properties are auto-implemented and untracked. The
    ''' DataRow constructor fills the schedule properties through their backing fields, while no
    ''' code in this class assigns MYOBData.
    ''' </summary>
    Public Property MYOBData As MYOBData

    Public Property InvoiceScheduleFrequency As String

    Public Property InvoiceScheduleDay As String
End Class
End Namespace
