Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Web
Imports RestSharp

Namespace DAL.FileLocations
Public Class SOLMETIAStorage
    ''' <summary>
    ''' Sent as the X-API-KEY header on every request this class makes.
    ''' </summary>
    Private Const API_KEY = "YOUR_API_KEY"
    ''' <summary>
    ''' Read once, when the class is first used; if the SOLMETIAStorageURL app setting is missing, a
    ''' built-in default is used instead, so a changed setting only takes effect after the process
    ''' restarts.
    ''' </summary>
    Private Shared ReadOnly ENDPOINT As String = If(System.Configuration.ConfigurationManager.AppSettings("SOLMETIAStorageURL"), "http://fileupload.storage.example/api")
    ''' <summary>
    ''' Counts total attempts, not retries after the first. With 3 attempts and SLEEP at 1000 ms, a
    ''' call that keeps failing pauses twice, about 2 seconds in all, plus each request's own
    ''' timeout.
    ''' </summary>
    Private Const MAX_RETRY = 3
    Private Const SLEEP = 1000
    ''' <summary>
    ''' A fresh client is built for every attempt. The URL passed in already holds the full path and
    ''' query, so requests add no resource path of their own. RestSharp's Timeout is in
    ''' milliseconds, so each request gets 10 seconds.
    ''' </summary>
    Private Shared Function createSOLMETIAStorageClient(ByVal url As String) As RestClient
        Return New RestClient(url) With {
            .Timeout = 10000
        }
    End Function
    ''' <summary>
    ''' fileName is the local file to send, while filepath is the destination path on the storage
    ''' service and travels as a form field.
    ''' </summary>
    Public Shared Sub uploadFile(fileName As String, filepath As String)
        ' An empty name returns without contacting the service or raising.
        If String.IsNullOrEmpty(fileName)
            ' Do nothing
            Return
        End If
        
        ' Checked once, before the loop, so a missing local file fails at once instead of using up
        ' the attempts.
        If Not System.IO.File.Exists(fileName)
            Throw New System.Exception($"Cannot access the file: {fileName}")
        End If

        Dim url = $"{ENDPOINT}/upload"
        Dim lastError As System.Exception = Nothing
        Dim lastResponse As IRestResponse = Nothing
        
        ' Only a 200 ends the loop early. Any other status, or an exception, is recorded and
        ' retried after a pause.
        For attempt As Integer = 1 To MAX_RETRY
            Try
                Dim client = createSOLMETIAStorageClient(url)
                
                Dim restReq As IRestRequest = New RestRequest(Method.POST)
                ' Forces a multipart body so the path field and the file content go out in the
                ' same form.
                restReq.AlwaysMultipartFormData = True
                restReq.AddHeader("X-API-KEY", API_KEY)
                restReq.AddParameter("path", filepath)
                restReq.AddFile("file", fileName)
                
                Dim restResp = client.Execute(restReq)
                lastResponse = restResp
                
                If restResp.StatusCode = HttpStatusCode.OK
                    Return
                End If
            Catch ex As System.Exception
                lastError = ex
            End Try
            
            'If not last attempt, sleep before retry
            If attempt < MAX_RETRY
                Thread.Sleep(SLEEP) ' Wait 1000ms before retry
            End If
        Next
        
        ' All retries failed
        If lastError IsNot Nothing
            Throw lastError
        End If
        If lastResponse IsNot Nothing
            Throw New System.Exception($"Upload failed after {MAX_RETRY} attempts. Status: {lastResponse.StatusCode}, Response: {lastResponse.Content}")
        End If
        Throw New System.Exception($"Upload failed after {MAX_RETRY} attempts. Unknown error for file {fileName}")
    End Sub
    ''' <summary>
    ''' Returns an empty string on success. Every failure leaves the method as an exception.
    ''' </summary>
    Public Shared Function deleteFile(filepath As String) As String
        ' Encoding keeps spaces and separators in the path from breaking the query string: "a
        ' b/c.pdf" becomes "a+b%2fc.pdf".
        Dim filePathEncoded = HttpUtility.UrlEncode(filepath)
        Dim url = $"{ENDPOINT}/upload/delete?path={filePathEncoded}"
        Dim lastError As System.Exception = Nothing
        Dim lastResponse As IRestResponse = Nothing
        
        For attempt As Integer = 1 To MAX_RETRY
            Try
                Dim client = createSOLMETIAStorageClient(url)
                
                Dim restReq As IRestRequest = New RestRequest(Method.DELETE)
                restReq.AddHeader("X-API-KEY", API_KEY)
                Dim restResp = client.Execute(restReq)
                lastResponse = restResp
                
                If restResp.StatusCode = HttpStatusCode.OK
                    Return String.Empty
                End If
                
                'If error is not a 5xx error, don't retry
                If restResp.StatusCode < 500
                    Throw New System.Exception($"Delete failed: {restResp.StatusCode}, Response: {restResp.Content}")
                End If
                
            Catch ex As System.Exception
                lastError = ex
            End Try
            
            'If not last attempt, sleep before retry
            If attempt < MAX_RETRY
                ' If the recorded error mentions "File not found", the loop stops without waiting
                ' for the remaining attempts, and that error is rethrown below.
                If lastError IsNot Nothing AndAlso lastError.Message.Contains("File not found")
                    Exit For
                End If
                Thread.Sleep(SLEEP) ' Wait 1000ms before retry
            End If
        Next
        
        'All retries failed
        If lastError IsNot Nothing
            Throw lastError
        End If
        If lastResponse IsNot Nothing
            Throw New System.Exception($"Delete failed after {MAX_RETRY} attempts. Status: {lastResponse.StatusCode}, Response: {lastResponse.Content}")
        End If
        Throw New System.Exception($"Delete failed after {MAX_RETRY} attempts. File= {filepath}")
    End Function
    ''' <summary>
    ''' The overwrite argument is not sent, so only the two paths reach the service.
    ''' </summary>
    Public Shared Function copyFile(fromFile As String, toFile As String, overwrite As Boolean) As String
        Dim from = HttpUtility.UrlEncode(fromFile)
        Dim dest = HttpUtility.UrlEncode(toFile)
        ' Each path is encoded on its own, so an ampersand or equals sign in either name stays
        ' inside its own parameter.
        Dim url = $"{ENDPOINT}/upload/copyfile?from={from}&to={dest}"
        Dim lastError As System.Exception = Nothing
        Dim lastResponse As IRestResponse = Nothing

        For attempt As Integer = 1 To MAX_RETRY
            Try
                Dim client = createSOLMETIAStorageClient(url)
                
                ' Uses GET, with both paths carried only in the query string.
                Dim restReq As IRestRequest = New RestRequest(Method.GET)
                restReq.AddHeader("X-API-KEY", API_KEY)
                Dim restResp = client.Execute(restReq)
                lastResponse = restResp
                
                ' Unlike delete and download, any status other than 200 is retried here, whatever
                ' its class, until the attempts run out.
                If restResp.StatusCode = HttpStatusCode.OK
                    Return String.Empty
                End If
                
            Catch ex As System.Exception
                lastError = ex
            End Try
            
            ' If not last attempt, sleep before retry
            If attempt < MAX_RETRY
                Thread.Sleep(SLEEP) ' Wait 1000ms before retry
            End If
        Next
        
        ' All retries failed
        If lastError IsNot Nothing
            Throw lastError
        End If
        If lastResponse IsNot Nothing
            Throw New System.Exception($"Copy file failed after {MAX_RETRY} attempts. Status: {lastResponse.StatusCode}, Response: {lastResponse.Content}")
        End If
        Throw New System.Exception($"Copy file failed after {MAX_RETRY} attempts.")
    End Function
     ''' <summary>
     ''' Saves the response body as filenameOnly inside tempFolder and returns that full local path.
     ''' The caller owns the written file.
     ''' </summary>
     Public Shared Function downloadFile(filepath As String, filenameOnly As String, tempFolder As String) As String
        Dim filePathEncoded = HttpUtility.UrlEncode(filepath)
        Dim url = $"{ENDPOINT}/upload/download?path={filePathEncoded}"
        
        Dim lastError As System.Exception = Nothing
        Dim lastResponse As IRestResponse = Nothing
        
        For attempt As Integer = 1 To MAX_RETRY
            Try
                Dim client = createSOLMETIAStorageClient(url)
                Dim restReq As IRestRequest = New RestRequest(Method.GET)
                restReq.AddHeader("X-API-KEY", API_KEY)
                Dim restResp = client.Execute(restReq)
                lastResponse = restResp
                
                ' A 200 with a missing or empty body does not count as success; it falls through
                ' to the status check below.
                If restResp.StatusCode = HttpStatusCode.OK AndAlso restResp.RawBytes IsNot Nothing AndAlso restResp.RawBytes.Length > 0
                    ' Created on demand. CreateDirectory also creates any missing parent folders.
                    If Not System.IO.Directory.Exists(tempFolder) Then
                        System.IO.Directory.CreateDirectory(tempFolder)
                    End If
                    
                    Dim fullPath As String = Path.Combine(tempFolder, filenameOnly)
                    
                    ' An existing file with the same name is replaced rather than kept.
                    If System.IO.File.Exists(fullPath)
                        System.IO.File.Delete(fullPath)
                    End If
                    System.IO.File.WriteAllBytes(fullPath, restResp.RawBytes)
                    
                    Return fullPath
                End If
                
                'If error is not a 5xx error, don't retry
                If restResp.StatusCode < 500 Then
                    Throw New System.Exception($"Download failed: {restResp.StatusCode}, Response: {restResp.Content}")
                End If
                
            Catch ex As System.Exception
                lastError = ex
            End Try
            
            ' If not last attempt, sleep before retry
            If attempt < MAX_RETRY
                ' Same early stop as in deleteFile: a "File not found" error ends the loop before
                ' the next pause.
                If lastError IsNot Nothing AndAlso lastError.Message.Contains("File not found")
                    Exit For
                End If
                Thread.Sleep(SLEEP) ' Wait 1000ms before retry
            End If
        Next
        
        ' All retries failed
        If lastError IsNot Nothing
            Throw lastError
        End If
        If lastResponse IsNot Nothing
            Throw New System.Exception($"Download failed after {MAX_RETRY} attempts. Status: {lastResponse.StatusCode}, Response: {lastResponse.Content}")
        End If
        Throw New System.Exception($"Download failed after {MAX_RETRY} attempts. File= {filepath}")
    End Function
End Class
End Namespace
