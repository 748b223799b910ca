''' <summary>
''' Holds one customer contact's details, administrator flag, password and type as public fields.
''' Strings start empty and numbers at 0, so a field never set is not Nothing; the parameterless
''' constructor keeps those defaults, while the other sets all nine fields in one call.
''' </summary>
Public Class CustomerContactVerification

    Public ContactName As String = String.Empty
    Public ContactNumber As String = String.Empty
    Public Email As String = String.Empty
    Public Position As String = String.Empty
    Public CompanyName As String = String.Empty

    Public CustomerContactID As Integer = 0
    Public IsAdministrator As Boolean = False
    Public Password As String = String.Empty
    Public Type As Integer = 0

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The _ContactPhone argument is stored in ContactNumber.
    ''' </summary>
    Public Sub New(ByVal _CustomerContactID As Integer, ByVal _ContactName As String, ByVal _ContactPhone As String, ByVal _Email As String, ByVal _Position As String, ByVal _CompanyName As String, ByVal _IsAdministrator As Boolean, ByVal _Password As String, ByVal _Type As Integer)

        CustomerContactID = _CustomerContactID
        ContactName = _ContactName
        ContactNumber = _ContactPhone
        Email = _Email
        Position = _Position
        CompanyName = _CompanyName
        IsAdministrator = _IsAdministrator
        Password = _Password
        Type = _Type

    End Sub

End Class
