Public Class SendSMSByContact

Private m_SupplierContactId As Integer = 0
Private m_SupplierMachineID As Integer = 0
Private m_SupplierID As Integer = 0


''' <summary>
''' Starts empty, not Nothing, so getContact can call Equals on unset numbers.
''' </summary>
Private m_Number As String = ""

''' <summary>
''' Get of set SupplierContactId
''' </summary>
''' <value>Integer</value>
Public Property SupplierContactId() As Integer
Get
Return m_SupplierContactId
End Get
Set(ByVal value As Integer)
m_SupplierContactId = value
End Set
End Property

''' <summary>
''' Get of set SupplierMachineID
''' </summary>
''' <value>Integer</value>
Public Property SupplierMachineID() As Integer
Get
Return m_SupplierMachineID
End Get
Set(ByVal value As Integer)
m_SupplierMachineID = value
End Set
End Property

''' <summary>
''' Get of set SupplierID
''' </summary>
''' <value>Integer</value>
Public Property SupplierID() As Integer
Get
Return m_SupplierID
End Get
Set(ByVal value As Integer)
m_SupplierID = value
End Set
End Property


''' <summary>
''' Get of set Number
''' </summary>
''' <value>String</value>
Public Property Number() As String
Get
Return m_Number
End Get
Set(ByVal value As String)
m_Number = value
End Set
End Property

''' <summary>
''' Returns the first match in list order, or Nothing when none matches or the list is empty.
''' </summary>
Public Shared Function getContact(ByVal contactlist As List(Of SendSMSByContact), ByVal checknumber As String) As SendSMSByContact
    For Each sc As SendSMSByContact In contactlist
        ' Ordinal, case-insensitive compare with no trimming, so "+31 6" and "+316" differ; a
        ' Nothing checknumber never matches.
        If sc.Number.Equals(checknumber, StringComparison.OrdinalIgnoreCase) Then
            Return sc
        End If
    Next
    Return Nothing
End Function

End Class
