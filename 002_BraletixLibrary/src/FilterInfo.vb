' Holds one search filter's criteria and turns them into a short caption. The shared create*
' functions fill the fields a filter kind needs: an ID, a date range, a FilterText, or a range
' plus text. The constructor sets only the type. ExplainTextSearch picks fields by FilterType; for
' SiteAddress, Suppliers and Customers it calls DAL lookups to show names, so reading the property
' can query the data layer. Enum captions come from DescriptionAttribute, falling back to the
' member name.
Imports System.Reflection

Public Class FilterInfo
    Private _filterType As FilterType
    Private _tabName As String
    Private _dateFrom As Date?
    Private _dateTo As Date?
    Private _filterByText As FilterText
    ''' <summary>
    ''' 0 means no ID was set; the Suppliers and Customers captions pass it to the DAL lookup as it
    ''' is.
    ''' </summary>
    Private _filterByID As Long = 0
    Private _bookingAdvanceFindCriteria As DAL.BookingAdvanceFindCriteria
    Private _Ids As String

    Public Property DateFrom() As Date?
        Get
            Return _dateFrom
        End Get
        Set(ByVal value As Date?)
            _dateFrom = value
        End Set
    End Property

    Public Property DateTo() As Date?
        Get
            Return _dateTo
        End Get
        Set(ByVal value As Date?)
            _dateTo = value
        End Set
    End Property

    Public Property FilterType() As FilterType
        Get
            Return _filterType
        End Get
        Set(ByVal value As FilterType)
            _filterType = value
        End Set
    End Property

    Public Property TabName() As String
        Get
            Return _tabName
        End Get
        Set(ByVal value As String)
            _tabName = value
        End Set
    End Property

    Public Property filterByID() As Long
        Get
            Return _filterByID
        End Get
        Set(ByVal value As Long)
            _filterByID = value
        End Set
    End Property

    Public Property BookingAdvanceFindCriteria() As DAL.BookingAdvanceFindCriteria
        Get
            Return _bookingAdvanceFindCriteria
        End Get
        Set(ByVal value As DAL.BookingAdvanceFindCriteria)
            _bookingAdvanceFindCriteria = value
        End Set
    End Property

    Public Property FilterByText() As FilterText
        Get
            Return _filterByText
        End Get
        Set(ByVal value As FilterText)
            _filterByText = value
        End Set
    End Property

    Public Property Ids() As String
        Get
            Return _Ids
        End Get
        Set(ByVal value As String)
            _Ids = value
        End Set
    End Property

    ''' <summary>
    ''' Only the type is set here: both dates stay empty, the text and criteria stay Nothing, and
    ''' the ID stays 0.
    ''' </summary>
    Public Sub New(tmpFilterType As FilterType)
        Me.FilterType = tmpFilterType
    End Sub

    ''' <summary>
    ''' Sets the ID that the Suppliers and Customers captions look up; no dates are set, so those
    ''' captions show the name alone.
    ''' </summary>
    Public Shared Function createFilterByID(tmpFilterType As FilterType, Id As Long) As FilterInfo
        Dim f = New FilterInfo(tmpFilterType)
        f.FilterType = tmpFilterType
        f.filterByID = Id
        Return f
    End Function

    ''' <summary>
    ''' Sets both dates, which the SearchBetweenDates caption reads through .Value and therefore
    ''' requires.
    ''' </summary>
    Public Shared Function createFilterByPeriod(tmpFilterType As FilterType, fromDate As Date, toDate As Date) As FilterInfo
        Dim f = New FilterInfo(tmpFilterType)
        f.FilterType = tmpFilterType
        f.DateFrom = fromDate
        f.DateTo = toDate
        Return f
    End Function

    ''' <summary>
    ''' Text only, so both dates stay empty; use the ranged factory for AssetID, whose caption reads
    ''' both dates.
    ''' </summary>
    Public Shared Function createFilterText(tmpFilterType As FilterType, value As FilterText) As FilterInfo
        Dim f = New FilterInfo(tmpFilterType)
        f.FilterByText = value
        Return f
    End Function

    Public Shared Function createFilterByPeriodWithText(tmpFilterType As FilterType, fromDate As Date, toDate As Date, value As FilterText) As FilterInfo
        Dim f = New FilterInfo(tmpFilterType)
        f.DateFrom = fromDate
        f.DateTo = toDate
        f.FilterByText = value
        Return f
    End Function

    ''' <summary>
    ''' Finds the public field named after the value and reads its DescriptionAttribute.
    ''' FilterType.InvoiceNumber gives "Invoice Number", while FilterType.Suppliers has no attribute
    ''' and gives "Suppliers". The value must be a declared member, since Enum.GetName returns
    ''' Nothing otherwise and GetField then throws.
    ''' </summary>
    Private Function GetEnumDescription(ByVal e As [Enum]) As String
        Dim ty As Type = e.GetType()
        Dim desc = DirectCast(ty.GetField([Enum].GetName(ty, e)).GetCustomAttribute(GetType(Global.System.ComponentModel.DescriptionAttribute)), Global.System.ComponentModel.DescriptionAttribute)
        If desc IsNot Nothing Then
            Return desc.Description
        End If
        Return e.ToString
    End Function

    ''' <summary>
    ''' Tests FilterType branch by branch and returns from the first match. Each text-based branch
    ''' also needs FilterByText, and types that match no branch, or lack text, end in the generic
    ''' branch.
    ''' </summary>
    Public ReadOnly Property ExplainTextSearch() As String
        Get
            If FilterType = FilterType.AdvancedFind Then
                Return "Advanced Find"
            Else
                ' The site is named only when both first IDs are positive and the site is found.
                ' Otherwise control falls through to the generic branch, which gives "SiteAddress"
                ' plus any text.
                If FilterType = FilterType.SiteAddress Then
                    If BookingAdvanceFindCriteria IsNot Nothing Then
                        Dim FirstCustomerId As Integer = BookingAdvanceFindCriteria.firstCustomerId
                        Dim FirstSiteAddressId As Integer = BookingAdvanceFindCriteria.firstSiteAddressId
                        If FirstCustomerId > 0 AndAlso FirstSiteAddressId > 0 Then
                            Dim custName = DAL.CustomerExtended.getCustomerName(FirstCustomerId)
                            Dim siteAddress = DAL.SiteAddress.SelectSiteAddress(BookingAdvanceFindCriteria.firstSiteAddressId)
                            If siteAddress IsNot Nothing Then
                                Return "Site: " & siteAddress.Name & " (" & custName & ")"
                            End If
                        End If
                    End If
                End If
                If FilterType = FilterType.SearchBetweenDates Then
                    ' Needs both dates set, or .Value throws. DateDiff by day counts calendar-day
                    ' boundaries, so a range that starts and ends on the same day shows one date,
                    ' whatever the times.
                    If DateDiff(DateInterval.Day, DateFrom.Value, DateTo.Value) = 0 Then
                        Return String.Format("Search [{0:dd/MM/yyyy}]", DateFrom)
                    Else
                        Return String.Format("Search [{0:dd/MM/yyyy} - {1:dd/MM/yyyy}]", DateFrom.Value, DateTo.Value)
                    End If
                ElseIf FilterType = FilterType.Suppliers Then
                    ' When no supplier matches filterByID, the caption drops the name. A range is
                    ' shown only if DateFrom is set, and DateTo must then be set too.
                    Dim supplier = DAL.Supplier.SelectSupplier(filterByID)
                    If supplier IsNot Nothing Then
                        If DateFrom.HasValue Then
                            Return String.Format("Supplier: {0}, From {1:dd/MM/yyyy} to {2:dd/MM/yyyy}", supplier.Name, DateFrom.Value, DateTo.Value)
                        Else
                            Return String.Format("Supplier: {0}", supplier.Name)
                        End If
                    Else
                        If DateFrom.HasValue Then
                            Return String.Format("Supplier, From {0:dd/MM/yyyy} to {1:dd/MM/yyyy}", DateFrom.Value, DateTo.Value)
                        Else
                            Return "Supplier"
                        End If
                    End If
                ElseIf FilterType = FilterType.Customers Then
                    ' Same layout as the supplier branch, using the customer lookup instead.
                    Dim customer = DAL.Customer.SelectCustomer(filterByID)
                    If customer IsNot Nothing Then
                        If DateFrom.HasValue Then
                            Return String.Format("Customer: {0}, From {1:dd/MM/yyyy} to {2:dd/MM/yyyy}", customer.Name, DateFrom.Value, DateTo.Value)
                        Else
                            Return String.Format("Customer: {0}", customer.Name)
                        End If
                    Else
                        If DateFrom.HasValue Then
                            Return String.Format("Customer, From {0:dd/MM/yyyy} to {1:dd/MM/yyyy}", DateFrom.Value, DateTo.Value)
                        Else
                            Return "Customer"
                        End If
                    End If
                ElseIf FilterType = FilterType.CustomerOrderNumber AndAlso FilterByText IsNot Nothing Then
                    Return String.Format("Order #: {0}", FilterByText.Value)
                ElseIf FilterType = FilterType.InvoiceNumber AndAlso FilterByText IsNot Nothing Then
                    Return String.Format("Inv #: {0}", FilterByText.Value)
                ElseIf FilterType = FilterType.AssetID AndAlso FilterByText IsNot Nothing Then
                    ' Uses two-digit years and needs both dates set.
                    Return String.Format("Asset#: {0}, From: {1:dd/MM/yy} - To: {2:dd/MM/yy}", FilterByText.Value, DateFrom.Value, DateTo.Value)
                ElseIf FilterType = FilterType.DocketNumber AndAlso FilterByText IsNot Nothing Then
                    Return String.Format("Docket#: {0}", FilterByText.Value)
                ElseIf FilterType = FilterType.BookingID AndAlso FilterByText IsNot Nothing Then
                    Return String.Format("Booking #: {0}", FilterByText.Value)
                ElseIf FilterType = FilterType.DumpSiteOrderID AndAlso FilterByText IsNot Nothing Then
                    Return String.Format("Dumpsite Ord #: {0}", FilterByText.Value)
                ElseIf FilterType = FilterType.WorkOrderNumber AndAlso FilterByText IsNot Nothing Then
                    Return String.Format("Work Order #: {0}", FilterByText.Value)
                ElseIf FilterType = FilterType.CustomerAbbreviation AndAlso FilterByText IsNot Nothing Then
                    Return String.Format("Cust. Abbr: {0}", FilterByText.Value)
                Else
                    ' Generic branch: returns the type's description alone, or that description
                    ' with the text option's description and the quoted value. For example,
                    ' FilterType.OffHireNumber without text gives "Off Hire Number", and
                    ' FilterType.ProjectInventory with text starts with "Conset".
                    Dim searchType As String = ""
                    If FilterByText IsNot Nothing Then
                        searchType = GetEnumDescription(FilterByText.searchOption)
                    End If
                    Dim filterTypeDesc = GetEnumDescription(Me.FilterType)
                    If FilterByText Is Nothing Then
                        Return filterTypeDesc
                    ElseIf Me.FilterType = FilterType.AssetID Then
                        Return String.Format("{0} {1} '{2}' from {3:dd/MM/yyyy} to {4:dd/MM/yyyy}", filterTypeDesc, FilterByText.searchOption.ToString(), FilterByText.Value, DateFrom, DateTo)
                    Else
                        Return String.Format("{0} {1} '{2}'", filterTypeDesc, searchType, FilterByText.Value)
                    End If
                End If
            End If
        End Get
    End Property

End Class
