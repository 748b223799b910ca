' Checks a user's email and password using the OAuth resource owner password credentials grant.
' The constructor reads the encrypted client id from the first sharepointConfig row. Connect posts
' the credentials to the token endpoint, discards any token it receives and reports the outcome as
' a string.
Imports Braletix.OAuth
Imports System.Web
Imports System.Xml.XPath
Imports System.Xml.Linq
Imports RestSharp
Imports Newtonsoft.Json
Imports Microsoft.ApplicationBlocks.Data
Imports System.IO.Compression

Namespace Allocate.SSO
Public Class ROPC
    Private _email As String = ""
    Private _pw As String = ""
    Private ClientId As String = ""

    Sub New(email As String, pw As String)
        _email = email
        _pw = pw
        loadExistingConfig()
    End Sub

    Private  Sub loadExistingConfig()
        Try

            Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select * from sharepointConfig")
            If ds.Tables(0).Rows.Count > 0 Then
                Dim dr As DataRow = ds.Tables(0).Rows(0)
                If Not DBNull.Value.Equals(dr("ClientId")) AndAlso dr("ClientId").ToString.Length > 0 Then
                    ClientId = EncryptUtils.DecryptString128Bit(dr("ClientId").ToString)
                End If

            End If


        Catch ex As Exception

            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns an empty string on success and an error message otherwise. A missing client id,
    ''' email or password throws before any request is sent.
    ''' </summary>
    Public Function Connect() As String
        If ClientId = "" Then
            Throw New Exception("Client Id not found in this client")
        End If
        If _email = "" Then
            Throw New Exception("Email is required")
        End If
        If _pw = "" Then
            Throw New Exception("Password is required")
        End If
        ' The organizations tenant segment limits this to work or school accounts, and only the
        ' User.Read scope is requested.
        Dim rest_url As String = If(System.Configuration.ConfigurationManager.AppSettings("MicrosoftLoginURL"), "https://login.microsoftonline.com") & "/organizations/oauth2/v2.0/token"
        Dim restClient = New RestClient(rest_url)
        Dim request = New RestRequest(Method.POST)
        request.AddHeader("Content-Type", "application/x-www-form-urlencoded")
        request.AddParameter("client_id", ClientId)
        request.AddParameter("scope", "User.Read")

        request.AddParameter("password", _pw)
        request.AddParameter("username", _email)
        request.AddParameter("grant_type", "password")


        Dim result As IRestResponse = restClient.Execute(request)

        Dim tokenObj As Token = JsonConvert.DeserializeObject(Of Token)(result.Content)
        If tokenObj IsNot Nothing AndAlso Not tokenObj.access_token Is Nothing AndAlso tokenObj.access_token.Length > 0 Then
            Return String.Empty
        Else
            ' A failed response is parsed again as a TokenError; a body that yields no object
            ' returns the generic message.
            Dim tokenErrorObj As TokenError = JsonConvert.DeserializeObject(Of TokenError)(result.Content)
            If tokenErrorObj IsNot Nothing Then
                Dim errorstr = tokenErrorObj.error_description
                ' Text from "Trace ID" onward is cut off, so "Bad password. Trace ID: 1" becomes
                ' "Bad password. ". A match at position 0 is left untouched.
                If errorstr.IndexOf("Trace ID") > 0 Then
                    errorstr = errorstr.Substring(0, errorstr.IndexOf("Trace ID"))
                End If

                Return errorstr

            Else
                Return "Cannot login"

            End If

        End If

    End Function

End Class
End Namespace
