' Holds the GPS integration login settings, which are stored as one XML string in the
' GPSIntegration column of SystemSetting. getInfo reads that column from the first row and fills
' an instance one element at a time. getGPSXML turns an instance back into the same element
' layout, and Save writes that XML over the column. The element names on both sides come from
' SystemSettingsExtended.GPSIntegration members, so reading and writing match only while both use
' the same members. isGPSOK asks GPSProvider for the provider type of ProviderID, which queries
' the database on every read, and then checks the credentials that type needs.
Imports Braletix.Library.DAL
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Xml

Namespace DAL
    Public Class GPSLoginInfo

        ''' <summary>
        ''' Every string field starts as "" and mValidTo as Nothing, so a new or unreadable instance
        ''' reports no credentials and no token expiry.
        ''' </summary>
        Private m_App As String = ""
        Private m_ProviderID as Integer = 0
        Private m_UserName as String = ""
        Private m_Password as String = ""
        Private mToken As String = ""
        Private mRefreshToken As String = ""
        Private mValidTo As DateTime?

        ''' <summary>
        ''' The checks run in this order. ioTrack passes with no credentials, and Track365 fails
        ''' without an AppID. TeletracTN360 passes on a password alone. Every other case needs both
        ''' UserName and Password, including an unknown ProviderID that maps to None.
        ''' </summary>
        Public ReadOnly Property isGPSOK() As Boolean
            Get
                Dim providerType As GPSProvider.GPSProviderType = GPSProvider.getGPSProviderByID(ProviderID)

                If providerType = GPSProvider.GPSProviderType.ioTrack Then
                    Return True
                End If

                ' AppID is compared with 0 as a number, so for Track365 an AppID of "0" or "-3"
                ' counts as missing. A value such as "12" falls through to the username and
                ' password checks below.
                If providerType = GPSProvider.GPSProviderType.Track365 AndAlso (AppID = "" OrElse AppID <= 0) Then
                    Return False
                End If

                ' A TeletracTN360 setup with an empty password is not rejected here; it falls
                ' through and fails at the Password check below.
                If providerType = GPSProvider.GPSProviderType.TeletracTN360 AndAlso Password.Length > 0 Then
                    Return True
                End If
                
                If UserName = "" Then
                    Return False
                End If

                If Password = "" Then
                    Return False
                End If

                Return True

            End Get
        End Property
        
        Public Property AppID() As String
            Get
                Return m_App
            End Get
            Set(ByVal value As String)
                m_App = value
            End Set
        End Property

        Public Property ProviderID() As Integer
            Get
                Return m_ProviderID
            End Get
            Set(value As Integer)
                m_ProviderID = value
            End Set
        End Property

        Public Property UserName() As String
            Get
                Return m_UserName
            End Get
            Set(ByVal value As String)
                m_UserName = value
            End Set
        End Property
        Public Property Password() As String
            Get
                Return m_Password
            End Get
            Set(ByVal value As String)
                m_Password = value
            End Set
        End Property

        Public Property Token() As String
            Get
                Return mToken
            End Get
            Set(value As String)
                mToken = value
            End Set
        End Property

        Public Property RefreshToken() As String
            Get
                Return mRefreshToken
            End Get
            Set(value As String)
                mRefreshToken = value
            End Set
        End Property

        Public Property ValidTo() As DateTime?
            Get
                Return mValidTo
            End Get
            Set(value As DateTime?)
                mValidTo = value
            End Set
        End Property

        ''' <summary>
        ''' Never throws: any database or XML error is swallowed and the instance built so far is
        ''' returned. A caller therefore cannot tell a missing setting from a broken one except by
        ''' checking the properties.
        ''' </summary>
        Public Shared Function getInfo() As GPSLoginInfo
            Dim newItem = New GPSLoginInfo() 

            Try
                ' isnull turns a NULL column into "". The length test below treats that the same
                ' as no row, so every property keeps its default.
                Dim data = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 isnull(GPSIntegration,'') as GPSIntegration from SystemSetting")

                If data.Tables(0).Rows.Count() > 0 AndAlso data.Tables(0).Rows(0)("GPSIntegration").ToString().length > 0 Then
                    Dim xmlDoc As XmlDocument = New XmlDocument()
                    xmlDoc.LoadXml(data.Tables(0).Rows(0)("GPSIntegration").ToString())

                    ' Only the first GPSIntegration element is read. Its direct children are
                    ' matched by name, and any child that is not recognised is ignored, such as
                    ' the WebServiceAPIAddress element written by getGPSXML.
                    Dim gpsIntegrationNode = xmlDoc.GetElementsByTagName("GPSIntegration").Item(0)

                    For Each node As XmlNode In gpsIntegrationNode.ChildNodes
                        If node.Name = SystemSettingsExtended.GPSIntegration.GPSProviderID.ToString Then
                            Dim GPSProviderID As Integer
                            ' A missing or non-numeric provider element leaves ProviderID at 0.
                            If Not String.IsNullOrEmpty(node.InnerText) AndAlso Integer.TryParse(node.InnerText, GPSProviderID) Then
                                newItem.ProviderID = GPSProviderID
                            End If
                        ElseIf node.Name = SystemSettingsExtended.GPSIntegration.Username.ToString Then
                            newItem.UserName = node.InnerText
                        ElseIf node.Name = SystemSettingsExtended.GPSIntegration.Password.ToString Then
                            newItem.Password = node.InnerText
                        ElseIf node.Name = SystemSettingsExtended.GPSIntegration.ApplicationID.ToString Then
                            newItem.AppID = node.InnerText
                        ElseIf node.Name = SystemSettingsExtended.GPSIntegration.Token.ToString Then
                            newItem.Token = node.InnerText
                        ElseIf node.Name = SystemSettingsExtended.GPSIntegration.RefershToken.ToString Then
                            newItem.RefreshToken = node.InnerText
                        ElseIf node.Name = SystemSettingsExtended.GPSIntegration.ValidTo.ToString Then
                            Dim validTo As DateTime
                            ' TryParse uses the current culture, so it can read back the
                            ' month-name format that getGPSXML writes. An empty or unparsable
                            ' value leaves ValidTo as Nothing.
                            If DateTime.TryParse(node.InnerText, validTo) Then
                                newItem.ValidTo = validTo
                            Else
                                newItem.ValidTo = Nothing
                            End If

                        End If
                    Next
                End If
            Catch e As Exception
                
            End Try

            Return newItem

        End Function

        ''' <summary>
        ''' Exceptions reach the caller, and when the update runs the function returns True. No
        ''' return type is declared, so the value comes back as Object.
        ''' </summary>
        Public Shared Function Save(loginInfo As GPSLoginInfo)
            Try
                Dim xml As String = getGPSXML(loginInfo)

                Dim Params(0) As SqlParameter
                Params(0) = New SqlParameter("@GPSIntegration", SqlDbType.NVarChar)
                Params(0).Direction = ParameterDirection.Input
                Params(0).Value = xml

                ' The update has no WHERE clause, so every row of SystemSetting receives the same
                ' XML, while getInfo reads back only the first row.
                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, "update SystemSetting set GPSIntegration = @GPSIntegration", Params)
            Catch e As Exception
                Throw e
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Builds a GPSIntegration element that is not attached to any document and returns its
        ''' markup. The children are appended in a fixed order, and every element is written even
        ''' when its value is empty.
        ''' </summary>
        Public Shared Function getGPSXML(loginInfo As GPSLoginInfo) As String

            Try
                                
                Dim xmlDoc As XmlDocument = New XmlDocument()

                Dim GPSIntegrationNode As XmlElement = xmlDoc.CreateElement("GPSIntegration")

                Dim GPSProviderNode As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SystemSettingsExtended.GPSIntegration.GPSProviderID.ToString, String.Empty)
                ' The integer ProviderID becomes its decimal text, so 7 is written as "7", which
                ' getInfo parses back with Integer.TryParse.
                GPSProviderNode.InnerText = loginInfo.ProviderID

                Dim UsernameNode As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SystemSettingsExtended.GPSIntegration.Username.ToString, String.Empty)
                UsernameNode.InnerText = loginInfo.UserName

                Dim PasswordNode As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SystemSettingsExtended.GPSIntegration.Password.ToString, String.Empty)
                PasswordNode.InnerText = loginInfo.Password

                ' No property feeds this element, so it is always written empty.
                Dim WebServiceAPIAddressNode As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SystemSettingsExtended.GPSIntegration.WebServiceAPIAddress.ToString, String.Empty)

                Dim ApplicationIDNode As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SystemSettingsExtended.GPSIntegration.ApplicationID.ToString, String.Empty)
                ApplicationIDNode.InnerText = loginInfo.AppID

                Dim TokenNode As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SystemSettingsExtended.GPSIntegration.Token.ToString, String.Empty)
                TokenNode.InnerText = loginInfo.Token

                Dim RefreshTokenNode As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SystemSettingsExtended.GPSIntegration.RefershToken.ToString, String.Empty)
                RefreshTokenNode.InnerText = loginInfo.RefreshToken

                Dim ValidToNode As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, SystemSettingsExtended.GPSIntegration.ValidTo.ToString, String.Empty)
                If loginInfo.ValidTo.HasValue Then
                    If loginInfo.ValidTo.HasValue
                        ' The format gives the abbreviated month name, two-digit day and
                        ' four-digit year joined by dashes, then a space and the 24-hour time.
                        ' Month names follow the current culture.
                        ValidToNode.InnerText = String.Format("{0:MMM-dd-yyyy HH:mm:ss}",loginInfo.ValidTo)
                    End If
                Else
                    ' A null ValidTo is written as an empty element, which getInfo turns back into
                    ' Nothing.
                    ValidToNode.InnerText = ""
                End If

                GPSIntegrationNode.AppendChild(GPSProviderNode)
                GPSIntegrationNode.AppendChild(UsernameNode)
                GPSIntegrationNode.AppendChild(PasswordNode)
                GPSIntegrationNode.AppendChild(WebServiceAPIAddressNode)
                GPSIntegrationNode.AppendChild(ApplicationIDNode)
                GPSIntegrationNode.AppendChild(TokenNode)
                GPSIntegrationNode.AppendChild(RefreshTokenNode)
                GPSIntegrationNode.AppendChild(ValidToNode)

                Return GPSIntegrationNode.OuterXml
                
            Catch e As Exception
                Throw e
            End Try

            
        End Function

    End Class
End Namespace
