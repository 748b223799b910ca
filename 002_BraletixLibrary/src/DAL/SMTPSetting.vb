' Holds the application's mail delivery settings and keeps them in the SMTPSetting table, reading
' only its first row. getSMTPSetting is the entry point. When the table is empty, it builds the
' settings from ConfigFile.xml in an AppConfigFiles folder beside the running assembly, adds a 25
' MB attachment limit, and writes the result through Save. Otherwise it maps the row's columns
' onto the properties. In both paths, UserName and Password come from
' UserSettingExtended.getSMTPSetting for the sending user ID, not from the SMTPSetting table, and
' Save does not write them.
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Namespace DAL
Public Class SMTPSetting

    Private mServerName As String = ""
    ''' <summary>
    ''' getSMTPSetting stores the ssl column's integer here and uses 1 when the column is NULL; the
    ''' config-file path maps true/false to 1/0.
    ''' </summary>
    Property SSL As Integer = 0
    Private mPort As Integer = 0
    Private mBCCCustomer As Boolean
    Private mBCCCustomerContact As Boolean
    Private misAuthenticated As Boolean
    Private mSentFromUserId As Integer
    Private mUserName As String = ""
    Private mPassword As String = ""

    Private mSentFromDocketUserId As Integer

    Private mSentFromWHSUserId As Integer
    Private mInvoicingUserId As Integer
    ''' <summary>
    ''' Set to 25 when the settings are seeded from the config file. Set to 0 when the column is
    ''' absent or NULL.
    ''' </summary>
    Property MaxAttachmentSizeMB As Integer
    ''' <summary>
    ''' These numeric values are what the DeliveryMethod column holds; getSMTPSetting casts the
    ''' stored integer back to this enum without checking its range.
    ''' </summary>
    Public Enum SMTPMethods
        SMTPServer = 0
        Microsoft365 = 1
    End Enum

    ''' <summary>
    ''' Also the value getSMTPSetting keeps when the DeliveryMethod column is NULL.
    ''' </summary>
    Property DeliveryMethod As SMTPMethods = SMTPMethods.SMTPServer

    Property UserName() As String
        Get
            Return mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property

    Property Password() As String
        Get
            Return mPassword
        End Get
        Set(ByVal Value As String)
            mPassword = Value
        End Set
    End Property

    Property ServerName() As String
        Get
            Return mServerName
        End Get
        Set(ByVal Value As String)
            mServerName = Value
        End Set
    End Property

    Property Port() As Integer
        Get
            Return mPort
        End Get
        Set(ByVal Value As Integer)
            mPort = Value
        End Set
    End Property

    Property BCCCustomer() As Boolean
        Get
            Return mBCCCustomer
        End Get
        Set(ByVal Value As Boolean)
            mBCCCustomer = Value
        End Set
    End Property

    Property BCCCustomerContact() As Boolean
        Get
            Return mBCCCustomerContact
        End Get
        Set(ByVal Value As Boolean)
            mBCCCustomerContact = Value
        End Set
    End Property

    Property isAuthenticated() As Boolean
        Get
            Return misAuthenticated
        End Get
        Set(ByVal Value As Boolean)
            misAuthenticated = Value
        End Set
    End Property

    Property SentFromUserId() As Integer
        Get
            Return mSentFromUserId
        End Get
        Set(ByVal Value As Integer)
            mSentFromUserId = Value
        End Set
    End Property

    Property SentFromDocketUserId() As Integer
        Get
            Return mSentFromDocketUserId
        End Get
        Set(ByVal Value As Integer)
            mSentFromDocketUserId = Value
        End Set
    End Property

    Property SentFromWHSUserId() As Integer
        Get
            Return mSentFromWHSUserId
        End Get
        Set(ByVal Value As Integer)
            mSentFromWHSUserId = Value
        End Set
    End Property

    Property InvoicingUserId() As Integer
        Get
            Return mInvoicingUserId
        End Get
        Set(ByVal Value As Integer)
            mInvoicingUserId = Value
        End Set
    End Property

    ''' <summary>
    ''' Sends thirteen parameters to SMTPSetting_Save. UserName and Password are not among them, so
    ''' credentials are only ever read from per-user settings.
    ''' </summary>
    Sub Save()

        Try
            Dim sqlParams(12) As SqlParameter

            sqlParams(0) = New SqlParameter("@ServerName", SqlDbType.VarChar)
            sqlParams(0).Direction = ParameterDirection.Input
            sqlParams(0).Value = Me.ServerName

            sqlParams(1) = New SqlParameter("@Port", SqlDbType.Int)
            sqlParams(1).Direction = ParameterDirection.Input
            sqlParams(1).Value = Me.Port

            sqlParams(2) = New SqlParameter("@ssl", SqlDbType.Int)
            sqlParams(2).Direction = ParameterDirection.Input
            sqlParams(2).Value = Me.SSL

            sqlParams(3) = New SqlParameter("@isAuthenticated", SqlDbType.Bit)
            sqlParams(3).Direction = ParameterDirection.Input
            sqlParams(3).Value = Me.isAuthenticated

            sqlParams(4) = New SqlParameter("@BCCCustomer", SqlDbType.Bit)
            sqlParams(4).Direction = ParameterDirection.Input
            sqlParams(4).Value = Me.BCCCustomer

            sqlParams(5) = New SqlParameter("@BCCCustomerContact", SqlDbType.Bit)
            sqlParams(5).Direction = ParameterDirection.Input
            sqlParams(5).Value = Me.BCCCustomerContact

            sqlParams(6) = New SqlParameter("@SentFromUserId", SqlDbType.Int)
            sqlParams(6).Direction = ParameterDirection.Input
            sqlParams(6).Value = Me.SentFromUserId

            sqlParams(7) = New SqlParameter("@SentFromDocketUserId", SqlDbType.Int)
            sqlParams(7).Direction = ParameterDirection.Input
            sqlParams(7).Value = Me.SentFromDocketUserId

            sqlParams(8) = New SqlParameter("@SentFromWHSUserId", SqlDbType.Int)
            sqlParams(8).Direction = ParameterDirection.Input
            sqlParams(8).Value = Me.SentFromWHSUserId

            sqlParams(9) = New SqlParameter("@InvoicingUserId", SqlDbType.Int)
            sqlParams(9).Direction = ParameterDirection.Input
            sqlParams(9).Value = Me.InvoicingUserId

            sqlParams(10) = New SqlParameter("@UseOAuth2", SqlDbType.Bit)
            sqlParams(10).Direction = ParameterDirection.Input
            sqlParams(10).Value = False

            ' The enum is passed to a SmallInt parameter, so SMTPServer is stored as 0 and
            ' Microsoft365 as 1.
            sqlParams(11) = New SqlParameter("@DeliveryMethod", SqlDbType.SmallInt)
            sqlParams(11).Direction = ParameterDirection.Input
            sqlParams(11).Value = Me.DeliveryMethod


            sqlParams(12) = New SqlParameter("@MaxAttachmentSizeMB", SqlDbType.Int)
            sqlParams(12).Direction = ParameterDirection.Input
            sqlParams(12).Value = Me.MaxAttachmentSizeMB
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SMTPSetting_Save", sqlParams)
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Builds settings from the first application-settings element of ConfigFile.xml. Child element
    ''' names are matched without regard to case, and unrecognised children are ignored. Keys that
    ''' are absent leave the constructor defaults, and BCCCustomerContact is never set here.
    ''' </summary>
    Private Shared Function loadSMTPSettingFromConfigFile() As SMTPSetting
        Dim defaultSetting As New SMTPSetting

        Dim obj As New XMLParser
        Dim codeBase As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim uriBuilder As New UriBuilder(codeBase)
        ' UriBuilder.Path is URL-escaped, so unescaping turns a folder such as "My%20App" into "My
        ' App" before the directory name is taken.
        Dim path As String = Uri.UnescapeDataString(uriBuilder.Path)

        path = IO.Path.GetDirectoryName(path) & "\AppConfigFiles"

        Dim xmlDoc As System.Xml.XmlDocument
        Dim xmlElements As System.Collections.Generic.List(Of Xml.XmlElement)
        Dim xmlElement As Xml.XmlElement

        xmlDoc = obj.ExistCreateAndLoadXMLDoc(path, "ConfigFile.xml")

        xmlElements = obj.findElements(xmlDoc, GlobalApp.XmlApplicationSettingsElementName)
        ' Only the first element with the configured name is read; when there is none, every
        ' setting keeps its default.
        xmlElement = If(xmlElements.Count > 0, xmlElements.Item(0), Nothing)
        Dim attString As String = String.Empty
        If (Not xmlElement Is Nothing) Then

            For i As Integer = 0 To xmlElement.ChildNodes.Count - 1
                ' Lower-casing lets a child named "SMTPServerName" match "smtpservername".
                attString = xmlElement.ChildNodes(i).Name.ToLower

                If attString = "smtpservername" Then
                    defaultSetting.ServerName = xmlElement.ChildNodes(i).InnerText
                ElseIf attString = "smtpserverport" Then
                    ' Unlike the boolean keys, the port is converted with CInt, so empty or
                    ' non-numeric text raises an exception out of this method and out of
                    ' getSMTPSetting.
                    defaultSetting.Port = CInt(xmlElement.ChildNodes(i).InnerText)
                ElseIf attString = "smtpisauthenticated" Then
                    Dim iecAuthenticated As Boolean = False
                    ' Boolean.TryParse accepts "true" or "False" in any case, but rejects "1" or
                    ' "yes"; any rejected or empty text leaves the flag false.
                    If String.IsNullOrEmpty(xmlElement.ChildNodes(i).InnerText) _
                     OrElse Not Boolean.TryParse(xmlElement.ChildNodes(i).InnerText, iecAuthenticated) Then
                        iecAuthenticated = False
                    End If

                    defaultSetting.isAuthenticated = iecAuthenticated
                ElseIf attString = "smtpusessl" Then

                    Dim iecUseSSL As Boolean = False
                    If String.IsNullOrEmpty(xmlElement.ChildNodes(i).InnerText) _
                                                 OrElse Not Boolean.TryParse(xmlElement.ChildNodes(i).InnerText, iecUseSSL) Then
                        iecUseSSL = False
                    End If

                    ' 1 is SecureSocketOptions.Auto, the value getSMTPSetting gives a null ssl column.
                    defaultSetting.SSL = If(iecUseSSL, 1, 0)
                ElseIf attString = "smtpbcccustomer" Then
                    Dim iecBCCCustomer As Boolean = False
                    If String.IsNullOrEmpty(xmlElement.ChildNodes(i).InnerText) _
                                                 OrElse Not Boolean.TryParse(xmlElement.ChildNodes(i).InnerText, iecBCCCustomer) Then
                        iecBCCCustomer = False
                    End If

                    defaultSetting.BCCCustomer = iecBCCCustomer

                ElseIf attString = "smtpusernotificationemail" Then
                    ' Text such as "12" gives user 12; empty text or text CInt cannot convert
                    ' gives 0, which skips the credential lookup below.
                    If String.IsNullOrEmpty(xmlElement.ChildNodes(i).InnerText) Then
                        defaultSetting.SentFromUserId = 0
                    Else
                        Try
                            defaultSetting.SentFromUserId = CInt(xmlElement.ChildNodes(i).InnerText)
                        Catch ex As Exception
                            defaultSetting.SentFromUserId = 0
                        End Try
                    End If
                    ' Only a positive user ID triggers the lookup. A missing per-user row, or NULL
                    ' columns in it, leave UserName and Password as "".
                    If defaultSetting.SentFromUserId > 0 Then
                        Dim drSMTP As DataRow = UserSettingExtended.getSMTPSetting(defaultSetting.SentFromUserId)
                        If Not drSMTP Is Nothing Then
                            If Not IsDBNull(drSMTP("SmtpUsername")) Then
                                defaultSetting.UserName = drSMTP("SmtpUsername").ToString()
                            End If
                            If Not IsDBNull(drSMTP("SmtpPassword")) Then
                                defaultSetting.Password = drSMTP("SmtpPassword").ToString()
                            End If
                        End If
                    End If

                End If
            Next i
        End If

        Return defaultSetting

    End Function

    ''' <summary>
    ''' Returns the authenticatedAccount value from the first row, or an empty string when the table
    ''' has no rows or the value is NULL.
    ''' </summary>
    Shared Function getAuthenticatedAccount() As String

        Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select authenticatedAccount from SMTPSetting")
        If ds.Tables(0).Rows.Count > 0 Then
            If Not IsDBNull(ds.Tables(0).Rows(0)("authenticatedAccount")) Then

                Return ds.Tables(0).Rows(0)("authenticatedAccount").ToString()

            End If
        End If
        Return String.Empty


    End Function

    Shared Function getSMTPSetting() As SMTPSetting

        Dim ds As DataSet
        Dim smtpSetting As New SMTPSetting

        ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from SMTPSetting")
        ' An empty table means no settings have been saved yet, so they are seeded from the config
        ' file and passed to Save. The returned object still carries the credentials looked up
        ' during loading, even though Save does not store them.
        If ds.Tables(0).Rows.Count = 0 Then

            smtpSetting = loadSMTPSettingFromConfigFile()
            ' Set before Save so that the seeded row also carries the 25 MB limit.
            smtpSetting.MaxAttachmentSizeMB = 25
            smtpSetting.Save()

        Else

            ' ServerName uses ToString, so a NULL value becomes "". Port and the three flags are
            ' cast directly, so a NULL in any of them raises an exception.
            Dim smtpRow As DataRow = ds.Tables(0).Rows(0)
            smtpSetting.ServerName = smtpRow("ServerName").ToString
            smtpSetting.Port = CInt(smtpRow("Port"))
            smtpSetting.isAuthenticated = CType(smtpRow("isAuthenticated"), Boolean)
            smtpSetting.BCCCustomer = CType(smtpRow("BCCCustomer"), Boolean)
            smtpSetting.BCCCustomerContact = CType(smtpRow("BCCCustomerContact"), Boolean)

            smtpSetting.SentFromUserId = 0
            ' Here any non-NULL user ID, including 0, triggers the credential lookup, whereas the
            ' config-file path requires an ID above 0.
            If Not IsDBNull(smtpRow("SentFromUserId")) Then
                smtpSetting.SentFromUserId = CInt(smtpRow("SentFromUserId"))


                Dim drSMTP As DataRow = UserSettingExtended.getSMTPSetting(smtpSetting.SentFromUserId)
                If Not drSMTP Is Nothing Then
                    If Not IsDBNull(drSMTP("SmtpUsername")) Then
                        smtpSetting.UserName = drSMTP("SmtpUsername").ToString()
                    End If
                    If Not IsDBNull(drSMTP("SmtpPassword")) Then
                        smtpSetting.Password = drSMTP("SmtpPassword").ToString()
                    End If
                End If


            End If


            smtpSetting.SentFromDocketUserId = 0
            If Not IsDBNull(smtpRow("SentFromDocketUserId")) Then
                smtpSetting.SentFromDocketUserId = CInt(smtpRow("SentFromDocketUserId"))
            End If

            smtpSetting.SentFromWHSUserId = 0
            If Not IsDBNull(smtpRow("SentFromWHSUserId")) Then
                smtpSetting.SentFromWHSUserId = CInt(smtpRow("SentFromWHSUserId"))
            End If

            smtpSetting.InvoicingUserId = 0
            If Not IsDBNull(smtpRow("InvoicingUserId")) Then
                smtpSetting.InvoicingUserId = CInt(smtpRow("InvoicingUserId"))
            End If

            ' Text that does not parse as an integer gives 0 through TryParse, while a NULL column
            ' gives 1.
            If Not IsDBNull(smtpRow("ssl")) Then
                Dim iSSL As Integer = 0
                Integer.TryParse(smtpRow("ssl").ToString(), iSSL)
                smtpSetting.SSL = iSSL
            Else
                smtpSetting.SSL = 1

            End If

            smtpSetting.DeliveryMethod = SMTPMethods.SMTPServer
            If Not IsDBNull(smtpRow("DeliveryMethod")) Then

                smtpSetting.DeliveryMethod = CType(CInt(smtpRow("DeliveryMethod")), SMTPSetting.SMTPMethods)

            End If
            smtpSetting.MaxAttachmentSizeMB = 0
            ' The Columns.Contains check lets a table that lacks this column still load, in which
            ' case the limit stays 0.
            If smtpRow.Table.Columns.Contains("MaxAttachmentSizeMB") AndAlso Not IsDBNull(smtpRow("MaxAttachmentSizeMB")) Then
                smtpSetting.MaxAttachmentSizeMB = CInt(smtpRow("MaxAttachmentSizeMB"))
            End If

        End If

        Return smtpSetting

    End Function

End Class
End Namespace
