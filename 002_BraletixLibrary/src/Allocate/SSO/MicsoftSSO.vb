' Connects one application user to a Microsoft account through the OAuth authorization code flow
' and keeps that user's refresh token in the database. The constructor loads the client id and
' redirect URL from the first sharepointConfig row, plus the user's stored refresh token. Connect
' then tries a silent refresh and falls back to an interactive consent dialog. Either path reads
' the Graph profile and rejects a mail that differs from the login email before save writes the
' refresh token. The access token is kept only in memory.
Imports Braletix.OAuth
Imports System.Web
Imports System.Xml.XPath
Imports System.Xml.Linq
Imports RestSharp
Imports Newtonsoft.Json
Imports Microsoft.ApplicationBlocks.Data

Namespace Allocate.SSO
Public Class MicsoftSSO
    ''' <summary>
    ''' Key of the [User] row whose refreshtoken column is read at construction and written by save.
    ''' </summary>
    Private mUserId As Integer = 0
    Private _email As String = ""
    ''' <summary>
    ''' The sign-in and Graph addresses: appSettings MicrosoftLoginURL and MicrosoftGraphURL, else Microsoft's hosts.
    ''' </summary>
    Private Shared ReadOnly LoginURL As String = If(System.Configuration.ConfigurationManager.AppSettings("MicrosoftLoginURL"), "https://login.microsoftonline.com")
    Private Shared ReadOnly GraphURL As String = If(System.Configuration.ConfigurationManager.AppSettings("MicrosoftGraphURL"), "https://graph.microsoft.com")
    ''' <summary>
    ''' Loads the configuration at once, so a database or decryption error escapes the constructor;
    ''' scopes is the space-separated list sent to both endpoints.
    ''' </summary>
    Sub New(userid As Integer, scopes As String, loginEmail As String)
        mUserId = userid
        Me.scopes = scopes
        _email = loginEmail
        loadExistingConfig()
    End Sub
    Public Property scopes As String
    Public Property ClientId As String
    Public Property RedirectUrl As String

    Public Property refreshtoken As String
    Public Property access_token As String

    Private Sub validateValidEmail()
        Dim userInfo As SSOUser = getUserInfo()
        If userInfo IsNot Nothing AndAlso Me._email.ToLower <> userInfo.mail.ToLower Then
            Throw New Exception("You are log in using the email: " & Me._email & vbCrLf & "But you have authorized another email: " & userInfo.mail & vbCrLf & vbCrLf & "Please authorize the same email")
        End If
    End Sub

    ''' <summary>
    ''' Tokens start as empty strings rather than Nothing, so Connect and save can test Length when
    ''' none is stored.
    ''' </summary>
    Private Sub loadExistingConfig()
        Try
            refreshtoken = String.Empty
            access_token = String.Empty

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from sharepointConfig")
            ' Only the first row counts. ClientId is stored encrypted and RedirectUrl as plain
            ' text, and a null or empty column leaves the property unset.
            If ds.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = ds.Tables(0).Rows(0)
                If Not DBNull.Value.Equals(dr("ClientId")) AndAlso dr("ClientId").ToString.Length > 0 Then
                    ClientId = EncryptUtils.DecryptString128Bit(dr("ClientId").ToString)
                End If

                If Not DBNull.Value.Equals(dr("RedirectUrl")) AndAlso dr("RedirectUrl").ToString.Length > 0 Then
                    RedirectUrl = dr("RedirectUrl").ToString
                End If
            End If

            Dim pNew = New SqlClient.SqlParameter(1) {}
            pNew(0) = New SqlClient.SqlParameter("@UserId", SqlDbType.Int)
            pNew(0).Direction = ParameterDirection.Input
            pNew(0).Value = mUserId

            ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select refreshtoken from [user] where userId=@UserId ", pNew)
            If ds.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = ds.Tables(0).Rows(0)
                If Not DBNull.Value.Equals(dr("refreshtoken")) AndAlso dr("refreshtoken").ToString.Length > 0 Then
                    refreshtoken = EncryptUtils.DecryptString128Bit(dr("refreshtoken").ToString)

                End If
            End If
        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns True once a refresh or an interactive sign-in yields an access token, and False when
    ''' the code exchange yields none. Throws when the dialog is not confirmed, no code comes back
    ''' or the email check fails.
    ''' </summary>
    Public Function Connect() As Boolean
        If Me.refreshtoken.Length > 0 Then
            Dim tokenResult As Token = getTokenFromRefreshToken(refreshtoken)
            ' An error body deserializes into a Token without access_token, and a request failure
            ' gives Nothing, so both fall through to the dialog. On success only the access token
            ' changes, and save writes back the same refresh token.
            If tokenResult IsNot Nothing AndAlso tokenResult.access_token IsNot Nothing AndAlso tokenResult.access_token.Length > 0 Then
                access_token = tokenResult.access_token
                validateValidEmail()
                Me.save()
                Return True
            End If
        End If

        ' The common tenant accepts any account type, and prompt=consent shows the consent page on
        ' every interactive sign-in. UrlPathEncode turns spaces into %20, so "User.Read
        ' Files.Read" is sent as "User.Read%20Files.Read".
        Dim authorizationURL As String = String.Format("{0}/{1}/oauth2/v2.0/authorize" +
                                            "?client_id={2}" +
                                            "&scope={3}" +
                                            "&response_type=code" +
                                            "&redirect_uri={4}" +
                                            "&response_mode=query" +
                                            "&state=12345" +
                                            "&prompt=consent",
                                                               LoginURL,
                                                               "common", Me.ClientId, HttpUtility.UrlPathEncode(Me.scopes), HttpUtility.UrlPathEncode(Me.RedirectUrl))


        Dim oFrm = New frmAuthenticate(authorizationURL, "Connect SOLMETIA to Microsoft Account")
        oFrm.Size = New System.Drawing.Size(530, 650)
        If oFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim authenticationCode As String = oFrm.AuthenticationCode
            oFrm.Dispose()
            If authenticationCode.Length = 0 Then Throw New Exception("Connect failed")
            Dim tokenResult As Token = Me.getAccessTokenFromAuthCode(authenticationCode)
            If tokenResult.access_token IsNot Nothing AndAlso tokenResult.access_token.Length > 0 Then
                ' The code exchange issues a new refresh token, which replaces the one loaded from
                ' the database.
                refreshtoken = tokenResult.refresh_token
                access_token = tokenResult.access_token
                validateValidEmail()
                Me.save()
                Return True
            End If
        Else
            Throw New Exception("Connect failed")
        End If
        oFrm.Dispose()

        Return False
    End Function

    ''' <summary>
    ''' Stores the encrypted refresh token, or an empty string when there is none, on the row for
    ''' mUserId; with no matching row nothing changes and no error is raised.
    ''' </summary>
    Public Sub save()
        Dim params = New SqlClient.SqlParameter(3) {}

        params(0) = New SqlClient.SqlParameter("@refreshtoken", SqlDbType.NVarChar)
        params(0).Direction = ParameterDirection.Input
        If Me.refreshtoken.Length > 0 Then
            params(0).Value = EncryptUtils.EncryptString128Bit(Me.refreshtoken)
        Else
            params(0).Value = String.Empty
        End If


        params(1) = New SqlClient.SqlParameter("@userId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = Me.mUserId

        Dim sql As String = "Update [User] set refreshtoken=@refreshtoken where userId=@userId "
        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.Text, sql, params)

    End Sub

    ''' <summary>
    ''' Any exception becomes Nothing, which Connect handles like a rejected refresh token.
    ''' </summary>
    Private Function getTokenFromRefreshToken(refreshtoken As String) As Token
        Try
            Dim rest_url As String = LoginURL & "/common/oauth2/v2.0/token"
            Dim restClient = New RestClient(rest_url)
            Dim request = New RestRequest(Method.POST)
            request.AddHeader("Content-Type", "application/x-www-form-urlencoded")
            request.AddParameter("client_id", Me.ClientId)
            request.AddParameter("scope", scopes)
            request.AddParameter("refresh_token", refreshtoken)
            request.AddParameter("redirect_uri", Me.RedirectUrl)
            request.AddParameter("grant_type", "refresh_token")
            Dim response As IRestResponse = restClient.Execute(request)
            Return JsonConvert.DeserializeObject(Of Token)(response.Content)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads the Graph /me profile with the current access token; unlike the refresh call, failures
    ''' propagate to the caller.
    ''' </summary>
    Private Function getUserInfo() As SSOUser
        Try

            Dim rest_url = ""
            rest_url = String.Format("{0}/v1.0/me", GraphURL)

            Dim restClient = New RestClient(rest_url)
            Dim request = New RestRequest(Method.GET)

            request.AddHeader("Authorization", String.Format("Bearer {0}", access_token))
            request.AddHeader("accept", "application/json")
            Dim response As IRestResponse = restClient.Execute(request)
            Return JsonConvert.DeserializeObject(Of SSOUser)(response.Content)
        Catch ex As Exception
            Throw ex
        End Try


    End Function
    
    ''' <summary>
    ''' The redirect_uri must equal the one sent in the authorize request for the code to be
    ''' accepted, and exceptions are not caught here.
    ''' </summary>
    Private Function getAccessTokenFromAuthCode(authcode As String) As Token
        
            Dim rest_url As String = LoginURL & "/common/oauth2/v2.0/token"
            Dim restClient = New RestClient(rest_url)
            Dim request = New RestRequest(Method.POST)
            request.AddHeader("Content-Type", "application/x-www-form-urlencoded")
            request.AddParameter("client_id", Me.ClientId)
            request.AddParameter("scope", scopes)
            request.AddParameter("code", authcode)
            request.AddParameter("redirect_uri", Me.RedirectUrl)
            request.AddParameter("grant_type", "authorization_code")
            Dim response As IRestResponse = restClient.Execute(request)
        Return JsonConvert.DeserializeObject(Of Token)(response.Content)
    End Function

End Class
End Namespace
