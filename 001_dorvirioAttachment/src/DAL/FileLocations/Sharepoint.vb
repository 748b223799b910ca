' Connects the application to a SharePoint document library through Microsoft Graph, using OAuth
' tokens, and moves files into, out of and within that library. The constructor reads one row of
' sharepointConfig and, when a refresh token is stored, exchanges it for an access token. Connect
' runs the interactive consent flow instead, then resolves siteid from sitename and creates the
' top-level folder. save writes the token and site settings back to the database. The file
' operations build Graph drive URLs from siteid and send the shared access_token as a bearer
' header, so they only work after one of those two paths has filled both values. Most network
' calls retry up to MAX_RETRY times with a pause between attempts, and the copy, delete and
' download functions report failure as strings beginning with "Error" rather than as exceptions.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.OAuth
Imports RestSharp
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net
Imports System.Threading

Namespace DAL.FileLocations
    ''' <summary>
    ''' Each instance loads its settings once, in the constructor, and then keeps them in mutable
    ''' public properties; later changes to the sharepointConfig row are not seen until a new
    ''' instance is created.
    ''' </summary>
    Public Class Sharepoint

        ''' <summary>
        ''' Connection string handed to SqlHelper both for reading sharepointConfig at construction
        ''' and for the updates in save.
        ''' </summary>
        Private mCnn As String

        ''' <summary>
        ''' Number of attempts each retrying operation makes before it gives up and returns an error
        ''' string or rethrows.
        ''' </summary>
        Private Const MAX_RETRY As Integer = 3
        ''' <summary>
        ''' Milliseconds passed to Thread.Sleep between failed attempts; with three attempts, a call
        ''' that fails every time sleeps twice, adding about two seconds on top of the request time.
        ''' </summary>
        Private Const SLEEP As Integer = 1000
        ''' <summary>
        ''' The sign-in and Graph addresses: appSettings MicrosoftLoginURL and MicrosoftGraphURL, else Microsoft's hosts.
        ''' </summary>
        Private Shared ReadOnly LoginURL As String = If(System.Configuration.ConfigurationManager.AppSettings("MicrosoftLoginURL"), "https://login.microsoftonline.com")
        ''' <summary>
        ''' Every site and drive URL is built as GraphURL &amp; "/v1.0/...", so a configured value
        ''' must not end with a slash, or the path would contain "//v1.0".
        ''' </summary>
        Private Shared ReadOnly GraphURL As String = If(System.Configuration.ConfigurationManager.AppSettings("MicrosoftGraphURL"), "https://graph.microsoft.com")

        ''' <summary>
        ''' Optional logger; every use goes through ?.Invoke, so passing Nothing turns logging off
        ''' without causing errors.
        ''' </summary>
        Private writeLog As Utils.WriteLogDelegate
        Public Property ClientId As String
        Public Property RedirectUrl As String
        Public Property scopes As String
        Public Property refreshtoken As String
        Public Property siteid As String
        Public Property sitename As String
        Public Property folder As String
        ''' <summary>
        ''' Bearer token sent by every Graph request; it is filled only from a token exchange and is
        ''' never saved to the database.
        ''' </summary>
        Public Property access_token As String
        ''' <summary>
        ''' Construction does a database read and, when a refresh token is stored, a network call,
        ''' so creating an instance can block and can throw exceptions from either step.
        ''' </summary>
        Public Sub New(cnn As String, logFunction As Utils.WriteLogDelegate)
            Me.writeLog = logFunction
            mCnn = cnn
            loadExistingConfig()
        End Sub
        ''' <summary>
        ''' Uses only the first row of sharepointConfig; with an empty table, ClientId, RedirectUrl,
        ''' scopes and sitename stay Nothing and folder stays "", because the default folder name is
        ''' applied only inside the row branch.
        ''' </summary>
        Private Sub loadExistingConfig()
            Try
                ' Resetting these fields to empty strings first lets isready, save and uploadFile
                ' call .Length on them even when the table has no row or a column is null.
                refreshtoken = String.Empty
                access_token = String.Empty
                siteid = String.Empty
                folder = ""

                ' Columns are read by name from "select *"; if one of the named columns is
                ' missing, the DataRow indexer throws, and that exception leaves the constructor.
                Dim ds = SqlHelper.ExecuteDataset(mCnn, CommandType.Text, "select * from sharepointConfig", Nothing)
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim rst As DataRow = ds.Tables(0).Rows(0)
                    ' Each column is copied only when it is neither null nor empty; otherwise the
                    ' property keeps the value set above, or Nothing for the properties that were
                    ' not reset.
                    If Not DBNull.Value.Equals(rst("ClientId")) AndAlso rst("ClientId").ToString.Length > 0 Then
                        ' ClientId and refreshtoken are stored in a form that goes through
                        ' EncryptUtils. save writes refreshtoken back with EncryptString128Bit but
                        ' never writes ClientId.
                        ClientId = EncryptUtils.DecryptString128Bit(rst("ClientId").ToString)
                    End If
                    If Not DBNull.Value.Equals(rst("refreshtoken")) AndAlso rst("refreshtoken").ToString.Length > 0 Then
                        refreshtoken = EncryptUtils.DecryptString128Bit(rst("refreshtoken").ToString)
                    End If
                    If Not DBNull.Value.Equals(rst("RedirectUrl")) AndAlso rst("RedirectUrl").ToString.Length > 0 Then
                        RedirectUrl = rst("RedirectUrl").ToString
                    End If
                    If Not DBNull.Value.Equals(rst("scopes")) AndAlso rst("scopes").ToString.Length > 0 Then
                        scopes = rst("scopes").ToString
                    End If
                    If Not DBNull.Value.Equals(rst("siteid")) AndAlso rst("siteid").ToString.Length > 0 Then
                        siteid = rst("siteid").ToString
                    End If
                    If Not DBNull.Value.Equals(rst("sitename")) AndAlso rst("sitename").ToString.Length > 0 Then
                        sitename = rst("sitename").ToString
                    End If
                    If Not DBNull.Value.Equals(rst("folder")) AndAlso rst("folder").ToString.Length > 0 Then
                        folder = rst("folder").ToString
                    End If
                    ' An empty or null folder column falls back to this fixed top-level folder
                    ' name, which Connect later creates.
                    If folder.Length = 0 Then
                        folder = "SOLMETIA"
                    End If
                    access_token = ""
                    ' If the server rejects the stored refresh token, getTokenFromRefreshToken
                    ' clears Me.refreshtoken and returns Nothing, so access_token stays "" and
                    ' isready becomes False. Network failures are rethrown after the retries and
                    ' escape the constructor.
                    If refreshtoken.Length > 0 Then
                        Dim tk = getTokenFromRefreshToken(refreshtoken)
                        If tk IsNot Nothing AndAlso tk.access_token IsNot Nothing AndAlso tk.access_token.Length > 0 Then
                            access_token = tk.access_token
                        End If
                    End If

                End If
            Catch ex As Exception
                ' The rethrow keeps the original stack trace; this catch adds no handling of its
                ' own.
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' These three settings are the app-registration values needed to build the authorize URL
        ''' in Connect and the token requests.
        ''' </summary>
        Public ReadOnly Property isAppValid As Boolean
            Get
                ' Needs all three values loaded. A value left as Nothing counts as missing.
                Return Not String.IsNullOrEmpty(ClientId) AndAlso Not String.IsNullOrEmpty(scopes) AndAlso Not String.IsNullOrEmpty(RedirectUrl)
            End Get
        End Property
        ''' <summary>
        ''' Checks only that a refresh token is present, not that access_token was obtained; the
        ''' upload methods use this as their precondition.
        ''' </summary>
        Public ReadOnly Property isready As Boolean
            Get
                Return isAppValid() AndAlso refreshtoken.Length > 0
            End Get
        End Property
        ''' <summary>
        ''' Either returns True or throws; it never returns False. The new tokens and siteid are
        ''' held only in memory, so the caller must call save to keep them for the next instance.
        ''' </summary>
        Public Function Connect() As Boolean

            ' Builds an authorization-code request against the "common" endpoint; UrlPathEncode
            ' encodes the scopes and redirect URI, turning spaces into %20, while ClientId is
            ' inserted as it is. prompt=consent asks the sign-in page to show the consent screen.
            Dim Url As String = String.Format("{0}/{1}/oauth2/v2.0/authorize?client_id={2}&scope={3}&response_type=code&redirect_uri={4}&response_mode=query&state=12345&prompt=consent", LoginURL, "common", ClientId, HttpUtility.UrlPathEncode(scopes), HttpUtility.UrlPathEncode(RedirectUrl))
            Using frm As New frmAuthenticate(Url, "Connect SOLMETIA to your sharepoint")
                ' The dialog is constructed with the authorize URL and a caption and is shown
                ' modally; the size only affects how the sign-in page fits.
                frm.Size = New Size(530, 650)

                ' Any dialog result other than OK, for example the user closing the window, ends
                ' in the "Connect failed" exception below.
                If frm.ShowDialog() = DialogResult.OK Then
                    Dim code = frm.AuthenticationCode
                    If code.Length = 0 Then
                        Throw New Exception("Connect failed")
                    End If
                    Dim tk = getAccessTokenFromAuthCode(code)
                    ' getAccessTokenFromAuthCode already throws when the token is empty, so when
                    ' execution reaches this check, both tokens are replaced.
                    If tk.access_token.Length > 0 Then
                        refreshtoken = tk.refresh_token
                        access_token = tk.access_token
                    End If

                    ' The order of these steps is fixed: the site search needs the new
                    ' access_token, and createFolder needs siteid, which is assigned only after
                    ' the search succeeds.
                    Dim res = getSiteId()
                    If res.StartsWith("Error") Then
                        Throw New Exception(res)
                    End If
                    siteid = res
                    ' An empty root path creates the folder at the drive root. A folder that
                    ' already exists comes back as "", which does not start with "Error", so
                    ' reconnecting to an existing setup still succeeds.
                    Dim folderid = createFolder(String.Empty, folder)
                    If folderid.StartsWith("Error") Then
                        Throw New Exception(folderid)
                    End If
                    Return True
                Else
                    Throw New Exception("Connect failed")
                End If
            End Using

        End Function
        ' Helper method to get a new access token using the refresh token
        Private Function getTokenFromRefreshToken(refreshtoken As String) As SharepointToken

            ' SecurityProtocol is a process-wide setting, so forcing TLS 1.2 here also affects the
            ' later HttpWebRequest-based calls, including the WebClient uploads.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            Dim tokenEndpoint As String = LoginURL & "/common/oauth2/v2.0/token"

            ' response holds any error text the server or transport supplied; once it has text,
            ' the catch rethrows at once instead of retrying, because trying the same refresh
            ' token again will not help.
            For retryCount As Integer = 1 To MAX_RETRY
                Dim response As String = ""
                Try
                    Dim client As RestClient = createClient(tokenEndpoint)
                    ' Prepare the request parameters for token refresh
                    Dim request As IRestRequest = New RestRequest(Method.POST)
                    request.AddHeader("Content-Type", "application/x-www-form-urlencoded")
                    request.AddParameter("client_id", Me.ClientId)
                    request.AddParameter("scope", Me.scopes)
                    request.AddParameter("refresh_token", refreshtoken)
                    request.AddParameter("redirect_uri", RedirectUrl)
                    request.AddParameter("grant_type", "refresh_token")

                    ' Execute the request to get the new access token
                    Dim tokenResponse As IRestResponse = client.Execute(request)
                    ' When RestSharp reports a transport failure with a message, that message is
                    ' copied into response, so this failure is rethrown on the first attempt
                    ' rather than retried.
                    If tokenResponse.ErrorException IsNot Nothing Then
                        response = tokenResponse.ErrorMessage
                        Throw tokenResponse.ErrorException
                    Else
                        ' A success body deserializes with access_token set; an OAuth error body
                        ' containing "error" and "error_description" leaves it Nothing and falls
                        ' into the branch below.
                        Dim tk As SharepointToken = JsonConvert.DeserializeObject(Of SharepointToken)(tokenResponse.Content)
                        If tk Is Nothing OrElse tk.access_token Is Nothing Then
                            ' JObject.Parse throws on content that is not JSON, such as an HTML
                            ' error page; that exception reaches the catch with response still
                            ' empty, so it is retried.
                            Dim tokenData As JObject = JObject.Parse(tokenResponse.Content)

                            ' Clearing the refresh token makes isready report False, so the user
                            ' has to run Connect again. The method then returns Nothing instead of
                            ' throwing, so no retry happens.
                            If tokenData.ContainsKey("error_description") Then
                                Me.refreshtoken = ""
                                response = tokenData("error_description").ToString()
                            End If
                            Return Nothing
                        End If
                        ' Extract the access token from the response
                        Return tk
                    End If
                Catch ex As Exception
                    writeLog?.Invoke(ex)
                    ' Could not refresh the token, OK the consent dialog is needed, so we will not do the refresh retry anymore 
                    If response.Length > 0 OrElse retryCount = MAX_RETRY Then
                        Throw
                    Else
                        Thread.Sleep(SLEEP)
                    End If
                End Try
            Next
            Throw New Exception("Token refresh failed.")

        End Function
        ''' <summary>
        ''' Every RestSharp call in this class goes through this method, so the 10000 ms timeout
        ''' applies to all of them. The WebClient uploads do not use it and keep WebClient's own
        ''' default timeout.
        ''' </summary>
        Private Function createClient(url As String) As RestClient
            Dim client = New RestClient(url)
            client.Timeout = 10000
            Return client
        End Function
        ''' <summary>
        ''' Exchanges the code from the consent dialog for an access token and refresh token.
        ''' Network errors, non-200 statuses and responses without a token are all retried; after
        ''' the third failure the last exception is rethrown.
        ''' </summary>
        Private Function getAccessTokenFromAuthCode(authcode As String) As SharepointToken
            Dim tokenEndpoint As String = LoginURL & "/common/oauth2/v2.0/token"

            For retryCount As Integer = 1 To MAX_RETRY
                Try
                    Dim client As RestClient = createClient(tokenEndpoint)

                    ' Prepare the request parameters for the code exchange
                    Dim request As IRestRequest = New RestRequest(Method.POST)
                    request.AddHeader("Content-Type", "application/x-www-form-urlencoded")
                    request.AddParameter("client_id", Me.ClientId)
                    request.AddParameter("scope", Me.scopes)
                    request.AddParameter("code", authcode)
                    request.AddParameter("redirect_uri", Me.RedirectUrl)
                    request.AddParameter("grant_type", "authorization_code")

                    ' Execute the request to get the new access token
                    Dim tokenResponse As IRestResponse = client.Execute(request)
                    If tokenResponse.ErrorException IsNot Nothing Then
                        Throw New Exception("Network error: " & tokenResponse.ErrorException.Message)
                    End If
                    ' Check for HTTP errors
                    If tokenResponse.StatusCode <> HttpStatusCode.OK Then
                        ' Non-200 responses carry the server's OAuth error JSON in the message, so
                        ' the logged exception, and the exception Connect throws, show the
                        ' server's reason.
                        Throw New Exception("HTTP Error: " & tokenResponse.StatusCode.ToString() & " - " & tokenResponse.Content)
                    End If

                    ' Parse and validate the response
                    Dim tk As SharepointToken = JsonConvert.DeserializeObject(Of SharepointToken)(tokenResponse.Content)
                    If tk Is Nothing OrElse tk.access_token Is Nothing OrElse tk.access_token.Length = 0 Then
                        Throw New Exception("Invalid token response: " & tokenResponse.Content)
                    End If

                    ' Extract the access token from the response
                    Return tk
                Catch ex As Exception
                    writeLog?.Invoke(ex)
                    If retryCount = MAX_RETRY Then
                        ' retry failed, just throw the exception
                        Throw
                    Else
                        Thread.Sleep(SLEEP)
                    End If
                End Try
            Next
            Throw New Exception("There is an error when exchange the token")
        End Function
        ''' <summary>
        ''' Returns the id of the site whose display name matches sitename, or an "Error: not found
        ''' site" string. Transport and HTTP failures throw, and the catch rethrows without waiting,
        ''' so the loop makes only one attempt.
        ''' </summary>
        Private Function getSiteId() As String
            ' UrlEncode encodes spaces in sitename as "+" in the search query.
            Dim searchEndpoint As String = GraphURL & "/v1.0/sites?search=" + HttpUtility.UrlEncode(sitename)

            For retryCount As Integer = 1 To MAX_RETRY
                Try
                    Dim client As RestClient = createClient(searchEndpoint)
                    ' Create a REST request
                    Dim request As IRestRequest = New RestRequest(Method.GET)
                    ' Set the required headers for the request
                    request.AddHeader("Authorization", $"Bearer {Me.access_token}")
                    request.AddHeader("accept", "application/json;odata=verbose")
                    ' Execute the site search request
                    Dim response As IRestResponse = client.Execute(request)
                    If response.ErrorException IsNot Nothing Then
                        Throw New Exception("Network error: " & response.ErrorException.Message)
                    End If
                    ' Check for HTTP errors
                    If response.StatusCode <> HttpStatusCode.OK Then
                        Throw New Exception("HTTP Error: " & response.StatusCode.ToString() & " - " & response.Content)
                    End If

                    ' Deserialize the JSON response to extract the site ID
                    ' parse site id
                    If response.StatusCode = HttpStatusCode.OK Then

                        ' The search result is expected to carry a value list of sites; Count and
                        ' the loop below read that list directly.
                        Dim sharepointsearchresult = JsonConvert.DeserializeObject(Of SharepointSearchResponse)(response.Content)
                        If sharepointsearchresult.value.Count > 0 Then
                            ' if there are more than 1 site with the same name, then the first one will be the root one.
                            For Each item In sharepointsearchresult.value
                                ' The match is exact but ignores case. Example: a search for
                                ' "Sales" may return both "Sales" and "Sales Archive"; only an
                                ' item whose display name lowercases to "sales" is accepted, and a
                                ' result with partial matches only gives the not-found error.
                                If item.displayName.ToLower() = sitename.ToLower Then
                                    Return item.id
                                End If
                            Next
                            Return "Error: not found site " & sitename
                        Else
                            Return "Error: not found site " & sitename
                        End If
                    Else
                        Return "Error:" & response.Content
                    End If

                Catch ex As Exception
                    Throw
                End Try
            Next
        End Function
        ''' <summary>
        ''' Uploads a local file to full_path on the site drive, under the name part of
        ''' DestFileName. An empty fileName returns without doing anything; a missing file or a
        ''' connection that is not ready throws.
        ''' </summary>
        Public Sub uploadFile(fileName As String, DestFileName As String, full_path As String)
            If String.IsNullOrEmpty(fileName) Then
                Return
            End If

            If Not IO.File.Exists(fileName) Then
                Throw New Exception($"Cannot access the file: {fileName}")
            End If

            If Not Me.isready Then
                Throw New Exception("Connection to Sharepoint is not ready. Please connect SOLMETIA to sharepoint")
            End If

            ' Ensure the path starts with a '/'
            If Not full_path.StartsWith("/") Then
                ' Example: full_path "Docs/Sub" with DestFileName "C:\tmp\a.pdf" gives destName
                ' "a.pdf", fullPath "/Docs/Sub/a.pdf" and the URL
                ' ".../drive/root:/Docs/Sub/a.pdf:/content".
                full_path = "/" & full_path
            End If

            ' GetFileName drops any directory part of DestFileName, so only its last segment
            ' becomes the remote name.
            Dim destName As String = IO.Path.GetFileName(DestFileName)
            ' Construct the full URL for the upload
            Dim fullPath As String = full_path & "/" & destName
            Dim uploadUrl As String = $"{GraphURL}/v1.0/sites/{siteid}/drive/root:{fullPath}:/content"

            ' Read the file data
            Dim fileData As Byte() = System.IO.File.ReadAllBytes(fileName)

            ' WebClient raises a WebException for failed HTTP statuses as well as for transport
            ' errors, so both kinds of failure are logged and retried here; the exception from the
            ' third attempt is rethrown.
            For retryCount As Integer = 1 To MAX_RETRY
                Try
                    ' Create a new WebClient instance to handle the upload
                    Using client As New Net.WebClient()
                        ' Set the Authorization header
                        client.Headers.Add("Authorization", $"Bearer {access_token}")
                        ' Upload the file data using a PUT request
                        client.UploadData(uploadUrl, "PUT", fileData)
                        ' Exit For leaves the loop after a successful PUT; the Using block still
                        ' disposes the client on the way out.
                        Exit For
                    End Using

                Catch ex As Exception
                    ' Log the error if a logging function is provided
                    writeLog?.Invoke(ex)
                    ' If this is the last retry, throw the exception
                    If retryCount = MAX_RETRY Then
                        Throw
                    Else
                        Thread.Sleep(SLEEP)
                    End If

                End Try
            Next


        End Sub
        ''' <summary>
        ''' Uploads bytes already held in memory. fileName only supplies the remote name, and
        ''' nothing is read from disk. A missing name or Nothing data returns silently, while a
        ''' connection that is not ready throws.
        ''' </summary>
        Public Sub uploadFile(fileName As String, full_path As String, data() As Byte)
            If String.IsNullOrEmpty(fileName) OrElse data Is Nothing Then
                Return
            End If
            If Not Me.isready Then
                Throw New Exception("Connection to Sharepoint is not ready. Please connect SOLMETIA to sharepoint")
            End If

            ' Ensure the path starts with a '/'
            If Not full_path.StartsWith("/") Then
                full_path = "/" & full_path
            End If
            ' Ensure the path ends with a '/'
            If Not full_path.EndsWith("/") Then
                ' full_path is normalized to have a leading and a trailing slash, so plain
                ' concatenation works: "Docs" with fileName "x\y.pdf" becomes "/Docs/y.pdf".
                full_path += "/"
            End If

            Dim onlyfilename = IO.Path.GetFileNameWithoutExtension(fileName)
            ' GetFileName keeps the extension, so fileext holds the whole remote name, for example
            ' "report.pdf".
            Dim fileext = IO.Path.GetFileName(fileName)

            ' Construct the full URL for the upload
            Dim fullPath As String = full_path & fileext
            Dim uploadUrl As String = $"{GraphURL}/v1.0/sites/{siteid}/drive/root:{fullPath}:/content"

            For retryCount As Integer = 1 To MAX_RETRY
                Try
                    ' Create a new WebClient instance to handle the upload
                    Using client As New Net.WebClient()
                        ' Set the Authorization header
                        client.Headers.Add("Authorization", $"Bearer {Me.access_token}")
                        ' Upload the file data using a PUT request
                        client.UploadData(uploadUrl, "PUT", data)

                        Exit For

                    End Using

                Catch ex As Exception
                    ' Log the error if a logging function is provided
                    writeLog?.Invoke(ex)
                    ' If this is the last retry, throw the exception
                    If retryCount = MAX_RETRY Then
                        Throw
                    Else
                        Thread.Sleep(SLEEP)
                    End If

                End Try
            Next

        End Sub
        ''' <summary>
        ''' Copies one file from from_full_path into toFolder and creates the destination folder
        ''' first when it is missing. Returns "" once the copy has been accepted, or an "Error"
        ''' string; exceptions are logged and turned into strings, so this function does not throw.
        ''' </summary>
        Public Function copyOneFile(from_fileName As String, from_full_path As String, toFolder As String) As String
            Try

                Dim fileId = getFileId(from_fileName, from_full_path)
                ' Only a result that starts with "Error" stops the copy here; any other value is
                ' treated as the source item id.
                If fileId.Length > 0 And fileId.StartsWith("Error") Then
                    Return fileId
                End If

                ' Normalizes the destination to one leading slash and forward slashes, for example
                ' "/Docs\Sub" becomes "/Docs/Sub".
                toFolder = "/" + toFolder.TrimStart("/"c)
                toFolder = toFolder.Replace("\", "/")
                ' getFolderId retries any non-OK status, so a destination that does not exist
                ' costs three requests and two one-second sleeps before folder creation begins.
                Dim toFolderID = getFolderId(toFolder)
                ' Folder does not exist
                If toFolderID.Length = 0 Or toFolderID.StartsWith("Error") Then
                    ' folder not found, we create the folder here.
                    Dim pathfolder As New List(Of String)
                    ' Example: "/Docs/Sub" splits into "", "Docs" and "Sub"; foldername is "Sub"
                    ' and path becomes "/Docs". For "/Sub", path is "", so the folder is created
                    ' at the drive root. Only the last segment is created, so the parent has to
                    ' exist already.
                    pathfolder.AddRange(toFolder.Split("/"c))
                    ' save the folder name for later use
                    Dim foldername = pathfolder.Item(pathfolder.Count - 1)
                    ' Remove it from list
                    pathfolder.RemoveAt(pathfolder.Count - 1)
                    ' combine back to the full path for the create folder to reuse
                    Dim path = String.Join("/", pathfolder.ToArray)
                    toFolderID = createFolder(path, foldername)
                    ' An empty result means createFolder got a 409, meaning the folder exists (for
                    ' example, it was created between the two calls), so its id is looked up
                    ' again.
                    If toFolderID.Length = 0 Then
                        toFolderID = getFolderId(toFolder)
                    End If
                    If toFolderID.StartsWith("Error") Then
                        Return toFolderID
                    End If
                End If

                Dim rs = copyFile(fileId, from_fileName, toFolderID)
                Return rs

            Catch ex As Exception
                writeLog?.Invoke(ex)
                Return "Error: " & ex.Message
            End Try

        End Function
        ''' <summary>
        ''' Deletes a file by first resolving its item id. Returns "" on success or an "Error"
        ''' string; the outer catch also turns exceptions into strings.
        ''' </summary>
        Public Function deleteFile(fileName As String, full_path As String) As String
            ' https://learn.microsoft.com/en-us/graph/api/driveitem-delete?view=graph-rest-1.0&tabs=http
            Try
                Dim fileId = getFileId(fileName, full_path)
                If fileId.Length > 0 And fileId.StartsWith("Error") Then
                    Return fileId
                End If
                Dim requestUri As String = $"{GraphURL}/v1.0/sites/{siteid}/drive/items/{fileId}"
                For retryCount As Integer = 1 To MAX_RETRY
                    Try
                        Dim client As RestClient = createClient(requestUri)

                        ' Create a REST request
                        Dim request As IRestRequest = New RestRequest(Method.DELETE)

                        ' Set the required headers for the request
                        request.AddHeader("Authorization", $"Bearer {access_token}")
                        request.AddHeader("accept", "application/json")

                        ' Execute the request to delete the file
                        Dim response As IRestResponse = client.Execute(request)

                        If response.ErrorException IsNot Nothing Then
                            Throw response.ErrorException
                        End If

                        ' Both 200 and 204 count as success. Any other status is retried, and the
                        ' body of the last failed response is returned as the error.
                        If response.StatusCode = HttpStatusCode.OK OrElse response.StatusCode = HttpStatusCode.NoContent Then
                            Return ""
                        Else

                            If retryCount = MAX_RETRY Then
                                Return $"Error: {response.Content}"
                            End If
                            ' Retry delay
                            Thread.Sleep(SLEEP)
                        End If
                    Catch ex As Exception
                        writeLog?.Invoke(ex)
                        If retryCount = MAX_RETRY Then
                            Return $"Error: {ex.Message}"
                        Else
                            ' Retry delay
                            Thread.Sleep(SLEEP)
                        End If
                    End Try
                Next
                Return $"Error: Delete failed after retries."
            Catch ex As Exception
                Return $"Error: {ex.Message}"
            End Try
        End Function

        ''' <summary>
        ''' Finds a file's item id by listing the children of full_path and comparing names. Returns
        ''' the id, "" when the server answers 409 Conflict (treated as a missing folder), or an
        ''' "Error" string for anything else.
        ''' </summary>
        Private Function getFileId(fileName As String, full_path As String) As String
            Try
                Dim requestUri = ""
                If Not full_path.StartsWith("/") Then
                    full_path = "/" & full_path
                End If

                requestUri = $"{GraphURL}/v1.0/sites/{siteid}/drive/root:{full_path}:/children"

                For retryCount As Integer = 1 To MAX_RETRY
                    Try
                        Dim client As RestClient = createClient(requestUri)

                        ' Create a REST request
                        Dim request As IRestRequest = New RestRequest(Method.GET)

                        ' Set the required headers for the request
                        request.AddHeader("Authorization", $"Bearer {access_token}")
                        request.AddHeader("accept", "application/json")

                        ' Execute the request to get the file id
                        Dim response As IRestResponse = client.Execute(request)

                        If response.ErrorException IsNot Nothing Then
                            Throw response.ErrorException
                        End If

                        ' Parse the response to get the file id
                        If response.StatusCode = HttpStatusCode.OK Then

                            Dim sharepointsearchresult = JsonConvert.DeserializeObject(Of SharepointSearchResponse)(response.Content)
                            If sharepointsearchresult.value.Count > 0 Then
                                ' Only the name part is compared and case is ignored, so fileName
                                ' "C:\in\Report.PDF" matches a drive item named "report.pdf".
                                Dim nfilename = IO.Path.GetFileName(fileName).ToLower()
                                For Each item In sharepointsearchresult.value
                                    If item.name.ToLower() = nfilename Then
                                        Return item.id
                                    End If
                                Next
                                ' When a page has no match but has a next link, that link becomes
                                ' the request URL. retryCount is set to 0 so that Continue For
                                ' raises it back to 1, which gives each page its own full three
                                ' attempts.
                                If Not String.IsNullOrEmpty(sharepointsearchresult.nextLink) Then
                                    requestUri = sharepointsearchresult.nextLink
                                    retryCount = 0
                                    Continue For
                                End If
                                Return "Error: file not found" & vbCrLf & fileName
                            Else
                                Return "Error: file not found" & vbCrLf & fileName
                            End If
                        Else
                            If response.StatusCode = HttpStatusCode.Conflict Then
                                ' folder does not exists
                                Return String.Empty
                            Else
                                ' unexpected error
                                If retryCount = MAX_RETRY Then
                                    Return "Error: " & response.Content
                                End If
                                ' Retry delay
                                Thread.Sleep(SLEEP)
                            End If
                        End If

                    Catch ex As Exception
                        writeLog?.Invoke(ex)
                        If retryCount = MAX_RETRY Then
                            Return "Error: " & ex.Message
                        Else
                            ' Retry delay
                            Thread.Sleep(SLEEP)
                        End If
                    End Try
                Next
                Return $"Error: getFileId failed after retries."
            Catch ex As Exception
                writeLog?.Invoke(ex)
                Return "Error: " & ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Asks Graph to copy the item fileId into the folder toFolderID. The JSON body sets only
        ''' parentReference.id. Returns "" when the request is accepted, or an "Error" string after
        ''' the final attempt.
        ''' </summary>
        Private Function copyFile(fileId As String, fileName As String, toFolderID As String) As String
            Try
                Dim requestUri = ""
                requestUri = $"{GraphURL}/v1.0/sites/{siteid}/drive/items/{fileId}/copy"
                For retryCount As Integer = 1 To MAX_RETRY
                    Try
                        ' Set the REST endpoint
                        Dim client As RestClient = createClient(requestUri)

                        ' Create the REST request
                        Dim request As IRestRequest = New RestRequest(Method.POST)

                        ' Add the headers
                        request.AddHeader("Authorization", $"Bearer {access_token}")
                        request.AddHeader("accept", "application/json")

                        ' Add the body
                        Dim body As New ChangeFileFolderModel
                        body.parentReference = New ChangeFileFolder
                        body.parentReference.id = toFolderID

                        Dim json As String = JsonConvert.SerializeObject(body)
                        request.AddParameter("application/json", json, ParameterType.RequestBody)

                        ' Execute the request
                        Dim response As IRestResponse = client.Execute(request)

                        ' Check for errors
                        If response.ErrorException IsNot Nothing Then
                            Throw response.ErrorException
                        End If

                        ' the caller will call get files again
                        If response.StatusCode = HttpStatusCode.Accepted Then
                            ' 202 Accepted means Graph has queued the copy and will run it
                            ' asynchronously, so "" signals that the copy started, not that it
                            ' finished.
                            Return String.Empty
                        Else
                            If retryCount = MAX_RETRY Then
                                Return "Error: " & response.Content
                            Else
                                Thread.Sleep(SLEEP)
                            End If
                        End If
                    Catch ex As Exception
                        writeLog?.Invoke(ex)
                        If retryCount = MAX_RETRY Then
                            Return "Error: " & ex.Message
                        Else
                            Thread.Sleep(SLEEP)
                        End If
                    End Try
                Next
                Return $"Error: copyFile failed after retries."


            Catch ex As Exception
                writeLog?.Invoke(ex)
                Return "Error: " & ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Downloads a drive file into tempFolder and returns the local path. Any failure,
        ''' including exceptions, comes back as an "Error" string, which the caller has to tell
        ''' apart from a path by its prefix.
        ''' </summary>
        Public Function downloadFile(fileName As String, full_path As String, tempFolder As String) As String
            Try
                Dim fileId = getFileId(fileName, full_path)
                If fileId.Length > 0 AndAlso fileId.StartsWith("Error") Then
                    ' When the lookup's error text contains Graph's itemNotFound code, it is
                    ' replaced with a message that names the requested path and file.
                    If fileId.Contains("itemNotFound") Then
                        fileId = $"Error: File not found: {full_path}/{fileName}"
                    End If
                    Return fileId
                End If
                Dim requestUri As String = $"{GraphURL}/v1.0/sites/{siteid}/drive/items/{fileId}/content"

                For retryCount As Integer = 1 To MAX_RETRY
                    Try
                        Dim client As RestClient = createClient(requestUri)

                        ' Create a REST request
                        Dim request As IRestRequest = New RestRequest(Method.GET)

                        ' Set the required headers for the request
                        request.AddHeader("Authorization", $"Bearer {access_token}")
                        request.AddHeader("accept", "application/json")

                        ' Nothing means no body came back or the status was not OK, which is
                        ' treated as a failure and retried.
                        Dim dlResponse As IRestResponse = client.Execute(request)
                        If dlResponse.ErrorException IsNot Nothing Then
                            Throw dlResponse.ErrorException
                        End If
                        Dim fileContent As Byte() = If(dlResponse.StatusCode = HttpStatusCode.OK, dlResponse.RawBytes, Nothing)

                        If fileContent IsNot Nothing Then
                            ' Save the downloaded file to the local disk
                            Dim filePath As String = IO.Path.Combine(tempFolder, IO.Path.GetFileName(fileName))
                            System.IO.File.WriteAllBytes(filePath, fileContent)
                            Return filePath
                        Else
                            If retryCount = MAX_RETRY Then
                                Return $"Error: cannot download the file"
                            End If
                            ' Retry delay 
                            Thread.Sleep(SLEEP)
                        End If
                    Catch ex As Exception
                        writeLog?.Invoke(ex)
                        If retryCount = MAX_RETRY Then
                            Return "Error: " & ex.Message
                        Else
                            Thread.Sleep(SLEEP)
                        End If
                    End Try
                Next
                Return $"Error: DownloadFile failed after retries."

            Catch ex As Exception
                writeLog?.Invoke(ex)
                Return "Error: " & ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Creates folderName under rootPath on the site drive. Returns the new id on 201, "" on
        ''' 409 (the folder already exists) and an "Error" string otherwise. One RestClient is
        ''' created before the loop and reused for every attempt.
        ''' </summary>
        Private Function createFolder(rootPath As String, folderName As String) As String
            Try
                Dim requestUri = ""
                ' A non-empty rootPath uses path addressing: "Docs" becomes "/Docs" and the URL
                ' ".../drive/root:/Docs:/children". An empty rootPath targets the root's children
                ' directly.
                If rootPath.Length > 0 Then
                    If Not rootPath.StartsWith("/") Then
                        rootPath = "/" & rootPath
                    End If

                    requestUri = $"{GraphURL}/v1.0/sites/{siteid}/drive/root:{rootPath}:/children"
                Else
                    requestUri = $"{GraphURL}/v1.0/sites/{siteid}/drive/root/children"
                End If
                ' sharepoint create folder api
                ' https://learn.microsoft.com/en-us/graph/api/driveitem-put-content?view=graph-rest-1.0&tabs=http
                ' https://learn.microsoft.com/en-us/onedrive/developer/rest-api/api/driveitem_post_children?view=odsp-graph-online
                ' Set the REST endpoint

                Dim client As RestClient = createClient(requestUri)

                For retryCount As Integer = 1 To MAX_RETRY

                    Try
                        ' Create the REST request
                        Dim request As IRestRequest = New RestRequest(Method.POST)

                        ' Add the headers
                        request.AddHeader("Authorization", $"Bearer {access_token}")
                        request.AddHeader("accept", "application/json")

                        ' Add the body
                        Dim body As String = "{""name"": """ & folderName & """, ""folder"":{}}"
                        ' The empty "folder" object in the body tells Graph to create a folder
                        ' rather than a file; the name is placed into the JSON text exactly as it
                        ' was given.
                        request.AddParameter("application/json", body, ParameterType.RequestBody)

                        ' Execute the request
                        Dim response As IRestResponse = client.Execute(request)

                        ' Check for errors
                        If response.StatusCode = HttpStatusCode.Created Then
                            ' Deserialize the response to get the folder details
                            Dim sharepointcreatefolder = JsonConvert.DeserializeObject(Of SharepointCreateFolderResponse)(response.Content)

                            Dim folderId As String

                            ' return the folderId
                            If sharepointcreatefolder.id.Length > 0 Then
                                folderId = sharepointcreatefolder.id
                                Return folderId
                            Else
                                Return "Error: " & response.Content
                            End If
                        Else
                            If response.StatusCode = HttpStatusCode.Conflict Then
                                ' folder already exists
                                Return String.Empty
                            Else
                                ' unexpected error
                                If retryCount = MAX_RETRY Then
                                    Return "Error: " & response.Content
                                End If
                                ' retry left
                                Thread.Sleep(SLEEP)
                            End If
                        End If
                    Catch ex As Exception
                        writeLog?.Invoke(ex)
                        If retryCount = MAX_RETRY Then
                            Return "Error: " & ex.Message
                        Else
                            ' retry left
                            Thread.Sleep(SLEEP)
                        End If
                    End Try

                Next
                Return $"Error: CreateFolder failed after retries."
            Catch ex As Exception
                Return "Error: " & ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Resolves a drive path to its item id with a GET on the path. Any non-OK status,
        ''' including not found, is retried and ends as an "Error" string carrying the last response
        ''' body.
        ''' </summary>
        Private Function getFolderId(full_path As String) As String

            Try

                Dim requestUri = ""
                If Not full_path.StartsWith("/") Then
                    full_path = "/" & full_path
                End If
                requestUri = $"{GraphURL}/v1.0/sites/{siteid}/drive/root:{full_path}"

                Dim client As RestClient = createClient(requestUri)

                For retryCount As Integer = 1 To MAX_RETRY

                    Try
                        ' Create a REST request
                        Dim request As IRestRequest = New RestRequest(Method.GET)

                        ' Set the required headers for the request
                        request.AddHeader("Authorization", $"Bearer {access_token}")
                        request.AddHeader("accept", "application/json")

                        ' Execute the request to get the folder information
                        Dim response As IRestResponse = client.Execute(request)

                        ' Check for errors
                        If response.StatusCode = HttpStatusCode.OK Then
                            ' Deserialize the response to get the folder details
                            Dim sharepointcreatefolderresponse = JsonConvert.DeserializeObject(Of SharepointCreateFolderResponse)(response.Content)

                            Dim folderId As String

                            ' return the folderId
                            If sharepointcreatefolderresponse.id.Length > 0 Then
                                folderId = sharepointcreatefolderresponse.id
                                Return folderId
                            Else
                                Return "Error: " & response.Content
                            End If
                        Else
                            If retryCount = MAX_RETRY Then
                                Return "Error: " & response.Content
                            Else
                                ' retry left
                                Thread.Sleep(SLEEP)
                            End If
                        End If
                    Catch ex As Exception
                        writeLog?.Invoke(ex)
                        If retryCount = MAX_RETRY Then
                            Return "Error: " & ex.Message
                        Else
                            ' retry left
                            Thread.Sleep(SLEEP)
                        End If
                    End Try

                Next
                Return $"Error: getFolderId failed after retries."


            Catch ex As Exception
                writeLog?.Invoke(ex)
                ' Folder not found
                Return "Error: " & ex.Message
            End Try

        End Function
        ''' <summary>
        ''' Writes the encrypted refresh token, siteid, sitename and folder into every row of
        ''' sharepointConfig, because the update has no filter, then sets FileLocationType to 1 in
        ''' every systemSetting row. ClientId, RedirectUrl and scopes are not written. The two
        ''' statements run separately, so if the second fails, the first stays applied.
        ''' </summary>
        Public Sub save()
            ' A VB array bound of 3 gives four slots, indexes 0 to 3, one for each parameter
            ' below.
            Dim params(3) As SqlParameter

            params(0) = New SqlParameter("@refreshtoken", SqlDbType.NVarChar)
            params(0).Direction = ParameterDirection.Input
            ' An empty token is stored as an empty string without encryption; loadExistingConfig
            ' skips empty values, so the next instance starts with refreshtoken "" and isready
            ' False.
            If refreshtoken.Length > 0 Then
                params(0).Value = EncryptUtils.EncryptString128Bit(refreshtoken)
            Else
                params(0).Value = String.Empty
            End If

            params(1) = New SqlParameter("@siteid", SqlDbType.VarChar)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = siteid

            params(2) = New SqlParameter("@sitename", SqlDbType.VarChar)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = sitename

            params(3) = New SqlParameter("@folder", SqlDbType.VarChar)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = folder

            Dim cmd As String = "Update sharepointConfig set refreshtoken=@refreshtoken, siteid=@siteid, sitename=@sitename, folder=@folder "
            SqlHelper.ExecuteNonQuery(mCnn, CommandType.Text, cmd, params)

            cmd = "update systemSetting set FileLocationType=1"
            SqlHelper.ExecuteNonQuery(mCnn, CommandType.Text, cmd, Nothing)

        End Sub

    End Class

End Namespace
