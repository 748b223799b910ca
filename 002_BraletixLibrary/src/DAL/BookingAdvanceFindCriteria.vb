Namespace DAL
''' <summary>
''' The advanced-find choices: the ID lists go to the search procedures as comma-separated strings.
''' </summary>
Public Class BookingAdvanceFindCriteria
    Public Property CustomerIDs As String = ""
    Public Property SiteAddressIDs As String = ""
    Public Property SupplierIDs As String = ""
    Public Property SupplierContactIDs As String = ""
    Public Property MachineIDs As String = ""
    Public Property AttachmentIds As String = ""

    Public ReadOnly Property firstCustomerId As Integer
        Get
            Return FirstId(CustomerIDs)
        End Get
    End Property

    Public ReadOnly Property firstSiteAddressId As Integer
        Get
            Return FirstId(SiteAddressIDs)
        End Get
    End Property

    ''' <summary>
    ''' The first entry of a comma-separated ID list; 0 when the list is empty or that entry is not
    ''' a number.
    ''' </summary>
    Private Shared Function FirstId(ByVal ids As String) As Integer
        Dim id As Integer = 0
        If Not String.IsNullOrEmpty(ids) Then Integer.TryParse(ids.Split(","c)(0).Trim, id)
        Return id
    End Function
End Class
End Namespace
