' Builds and sends invitation emails to supplier contacts and customer contacts, each carrying a
' sign-up link whose code is a Base64 JSON payload. Both send methods follow the same path: read
' the invitation templates XML from SystemSetting, pick the subject and content nodes for their
' audience, check that both are present, load the supplier or customer contact record, fill
' placeholders through the matching translate function, then pass the result to
' EmailUtils.SendEmail. Problems with settings or records throw, while a send failure comes back
' as the returned text.
Imports System.Data.SqlClient
Imports System.Text
Imports Microsoft.ApplicationBlocks.Data
Imports System.Web


Namespace DAL
Public Class Portal365

    Public Shared Function SendSupplierContactInvitation(userId As Long, supplierId As Long, FirstName As String, LastName As String, Email As String, Phone As String, Position As String, tags As String) As String
        Dim strResult As String

        Dim supplierSubject As String = ""
        Dim supplierContent As String = ""

        ' An empty settings string skips parsing, leaves both texts empty and ends in the
        ' exception below. A document with no InvitationTemplates element makes Item(0) Nothing,
        ' so the loop throws.
        Dim invitationTemplates As String = SystemSetting.getInvitationTemplates()

        If invitationTemplates.Length > 0 Then
            Dim xDom As New System.Xml.XmlDocument()

            xDom.LoadXml(invitationTemplates)

            ' Node names are compared with the enum member names, so an element must be named
            ' SupplierSubject or SupplierContent to be picked up. When a name repeats, the last
            ' node wins.
            For Each subNode As System.Xml.XmlNode In xDom.GetElementsByTagName("InvitationTemplates").Item(0).ChildNodes
                If subNode.Name = SystemSettingsExtended.InvitationTemplates.SupplierSubject.ToString Then
                    supplierSubject = subNode.InnerText
                ElseIf subNode.Name = SystemSettingsExtended.InvitationTemplates.SupplierContent.ToString Then
                    supplierContent = subNode.InnerText
                End If

            Next
        End If

        If supplierSubject.Length = 0 Then
            Throw New Exception("There is no Email Subject in Setting->Portal365")
        End If
        If supplierContent.Length = 0 Then
            Throw New Exception("There is no Email Content in Setting->Portal365")
        End If

        ' This CInt runs outside the Try, so a supplierId beyond Int32 range throws
        ' OverflowException to the caller.
        Dim supplierRecord As Supplier = Supplier.SelectSupplier(CInt(supplierId))
        If supplierRecord Is Nothing Then
            Throw New Exception("Invalid Supplier")
        End If

        ' Subject and content are translated separately, so the portal link is built twice, with
        ' the same result each time.
        supplierSubject = translateSupplierText(supplierSubject, supplierRecord, FirstName, LastName, Email, Phone, Position, tags)
        supplierContent = translateSupplierText(supplierContent, supplierRecord, FirstName, LastName, Email, Phone, Position, tags)

        ' Errors raised while sending, including an overflow from CInt(userId), are caught, and
        ' their message is returned in place of the SendEmail result.
        Try
            strResult = EmailUtils.SendEmail(supplierContent, Email, supplierSubject, "", "info@portal-mail.example", "Allocate", Nothing, CInt(userId))

        Catch ex As Exception
            strResult = ex.Message
        End Try

        Return strResult

    End Function

    ''' <summary>
    ''' Mirrors the supplier method, using the CustomerSubject and CustomerContent nodes and a
    ''' CustomerContact record. The checks throw in the same order: missing templates first, then an
    ''' unknown record.
    ''' </summary>
    Public Shared Function SendCustomerContactInvitation(userId As Long, customercontactID As Long, ContactName As String, Email As String, Phone As String, Position As String, tags As String, IsAdministrator As Boolean) As String
        Dim strResult As String

        Dim customercontactSubject As String = ""
        Dim customercontactContent As String = ""

        Dim invitationTemplates As String = SystemSetting.getInvitationTemplates()

        If invitationTemplates.Length > 0 Then
            Dim xDom As New System.Xml.XmlDocument()

            xDom.LoadXml(invitationTemplates)

            For Each subNode As System.Xml.XmlNode In xDom.GetElementsByTagName("InvitationTemplates").Item(0).ChildNodes
                If subNode.Name = SystemSettingsExtended.InvitationTemplates.CustomerSubject.ToString Then
                    customercontactSubject = subNode.InnerText
                ElseIf subNode.Name = SystemSettingsExtended.InvitationTemplates.CustomerContent.ToString Then
                    customercontactContent = subNode.InnerText
                End If

            Next
        End If

        If customercontactSubject.Length = 0 Then
            Throw New Exception("There is no Email Subject in Setting->Portal365")
        End If
        If customercontactContent.Length = 0 Then
            Throw New Exception("There is no Email Content in Setting->Portal365")
        End If

        Dim contactRecord As CustomerContact = CustomerContact.SelectCustomerContact(CInt(customercontactID))
        If contactRecord Is Nothing Then
            Throw New Exception("Invalid Customer Contact")
        End If

        customercontactSubject = translateCustomerText(customercontactSubject, contactRecord, ContactName, Email, Phone, Position, tags, IsAdministrator)
        customercontactContent = translateCustomerText(customercontactContent, contactRecord, ContactName, Email, Phone, Position, tags, IsAdministrator)

        Try
            strResult = EmailUtils.SendEmail(customercontactContent, Email, customercontactSubject, "", "info@portal-mail.example", "Allocate", Nothing, CInt(userId))

        Catch ex As Exception
            strResult = ex.Message
        End Try

        Return strResult

    End Function

    ''' <summary>
    ''' Only [PORTALLINK] is replaced in customer text. In the payload, FirstName carries the whole
    ''' ContactName, LastName is sent empty, Role is 1, AllocateId is the CustomerID of the customer
    ''' found through the contact, and AllocateUserId is the contact's own key. No return type is
    ''' declared, so the function returns Object, which the callers' String assignments convert
    ''' back.
    ''' </summary>
    Private Shared Function translateCustomerText(source As String, contactRecord As CustomerContact, ContactName As String, Email As String, Phone As String, Position As String, tags As String, IsAdministrator As Integer)
        Dim lastName As String = ""

        Dim customerRecord As Customer = Customer.SelectCustomer(contactRecord.CustomerID)

        Dim jsonObject As String
        jsonObject = "{"

        jsonObject &= """ClientIdentifier"":""" & GlobalApp.ActiveConnection.ClientID & ""","
        jsonObject &= """FirstName"":""" & HttpUtility.JavaScriptStringEncode(ContactName) & ""","
        jsonObject &= """LastName"":""" & lastName & ""","
        jsonObject &= """Email"":""" & HttpUtility.JavaScriptStringEncode(Email) & ""","
        jsonObject &= """Role"":" & 1 & ","
        jsonObject &= """AllocateId"":" & customerRecord.CustomerID & ","
        jsonObject &= """AllocateUserId"":" & contactRecord.CustomerContactID


        jsonObject &= "}"

        ' Encoding.UTF8 keeps any non-ASCII character in a name or email before
        ' encoding. For example, the text {} becomes e30=.
        Dim jsonObjectBase64 = Convert.ToBase64String(Encoding.UTF8.GetBytes(jsonObject))

        ' Base64 output can contain +, / and =, which EscapeDataString turns into percent codes so
        ' the query string keeps them intact; for example, e30= becomes e30%3D.
        Dim portalLink As String = "https://auth.portal-login.example/account/onboarding?code=" & Uri.EscapeDataString(jsonObjectBase64)

        source = source.Replace("[PORTALLINK]", portalLink)

        Return source
    End Function

    ''' <summary>
    ''' Record fields fill the SUPPLIER tokens and the arguments fill the OPERATOR tokens.
    ''' [OPERATOR_NAME] is the first and last name joined by a space, so A and B give A B.
    ''' String.Replace treats a Nothing replacement as empty, so a missing field removes its token.
    ''' </summary>
    Private Shared Function translateSupplierText(source As String, supplierRecord As Supplier, FirstName As String, LastName As String, Email As String, Phone As String, Position As String, tags As String)

        source = source.Replace("[SUPPLIER_NAME]", supplierRecord.Name)
        source = source.Replace("[SUPPLIER_ADDRESS]", supplierRecord.Address)
        source = source.Replace("[SUPPLIER_SUBURB]", supplierRecord.Suburb)
        source = source.Replace("[SUPPLIER_POSTCODE]", supplierRecord.PostCode)
        source = source.Replace("[SUPPLIER_PHONE]", supplierRecord.Phone)
        source = source.Replace("[SUPPLIER_MOBILE]", supplierRecord.SMSMobile)
        source = source.Replace("[SUPPLIER_EMAIL]", supplierRecord.Email)
        source = source.Replace("[SUPPLIER_TAGS]", supplierRecord.SupTags)

        source = source.Replace("[OPERATOR_FIRST_NAME]", FirstName)
        source = source.Replace("[OPERATOR_LAST_NAME]", LastName)
        source = source.Replace("[OPERATOR_NAME]", $"{FirstName} {LastName}")
        source = source.Replace("[OPERATOR_PHONE]", Phone)
        source = source.Replace("[OPERATOR_POSITION]", Position)
        source = source.Replace("[OPERATOR_EMAIL]", Email)
        source = source.Replace("[OPERATOR_TAGS]", tags)

        ' The supplier payload has Role 0, Type 1, UserId set to the SupplierID and AllocateId
        ' fixed at 1, with no name fields.
        Dim jsonObject As String
        jsonObject = "{"

        jsonObject &= """Email"":""" & HttpUtility.JavaScriptStringEncode(Email) & ""","
        jsonObject &= """ClientIdentifier"":""" & GlobalApp.ActiveConnection.ClientID & ""","
        jsonObject &= """Role"":" & 0 & ","
        'SUPPLIER
        jsonObject &= """Type"":" & 1 & ","
        jsonObject &= """UserId"":" & supplierRecord.SupplierID & ","
        jsonObject &= """AllocateId"":" & 1 'WE USE THIS FIELD ON CUSTOMER CONTACT


        jsonObject &= "}"

        Dim jsonObjectBase64 = Convert.ToBase64String(Encoding.ASCII.GetBytes(jsonObject))

        Dim portalLink As String = "https://auth.portal-login.example/account/onboarding?code=" & Uri.EscapeDataString(jsonObjectBase64)

        source = source.Replace("[PORTALLINK]", portalLink)

        Return source
    End Function


End Class
End Namespace
