Imports Bugsnag

Namespace Errors
Public Class LogError
    Private Shared _BugsnagClient As Client
    Private Shared _lock As New Object
    ''' <summary>
    ''' The message is wrapped in an exception so it goes through the same local and remote logging
    ''' as real errors.
    ''' </summary>
    Public Shared Sub Write(ByVal errorMessage As String)
        Try
            Write(New Exception(errorMessage))
        Catch

        End Try
    End Sub
    Private Shared Sub logLocal(ex As Exception)
        Try
            ' Ensure target folder exists
            Dim commonDir As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            Dim logDir As String = IO.Path.Combine(commonDir, "CrashLogs")
            ' CreateDirectory does nothing if the folder already exists, so it can run on every
            ' call.
            IO.Directory.CreateDirectory(logDir)

            ' Log file per UTC day
            Dim logPath As String = IO.Path.Combine(logDir,
                String.Format("crash_{0:yyyyMMdd}.log", DateTime.UtcNow))

            ' Format the entry
            Dim sb As String =
                "--------------------------------------------------------------------------------" & Environment.NewLine &
                "UTC: " & DateTime.UtcNow.ToString("o") & Environment.NewLine &
                "Machine: " & Environment.MachineName & Environment.NewLine &
                "User: " & Environment.UserName & Environment.NewLine &
                "Version: " & System.Reflection.Assembly.GetEntryAssembly()?.GetName().Version?.ToString() & Environment.NewLine &
                Environment.NewLine &
                ex.ToString() & Environment.NewLine & Environment.NewLine

            ' AppendAllText creates the day's file if it is missing. Each entry starts with the
            ' dashed separator line.
            IO.File.AppendAllText(logPath, sb)
        Catch
            ' Never throw from logging
        End Try
    End Sub

    Public Shared Sub Write(ex As Exception)
        Try
            ' Just maintain this to log locally
            logLocal(ex)

            ' The lock makes sure only one client is built and given its callback, even when
            ' several threads report errors at the same time.
            SyncLock _lock
                If _BugsnagClient Is Nothing Then
                    Dim config = New Configuration("YOUR_BUGSNAG_API_KEY")
                    config.AppVersion = System.Reflection.AssemblyName.GetAssemblyName("Braletix.exe").Version.ToString()
                    config.ReleaseStage = "production"
                    ' A run on a machine of its own points the reports elsewhere through app settings.
                    Dim endpoint As String = System.Configuration.ConfigurationManager.AppSettings("BugsnagEndpoint")
                    If Not String.IsNullOrEmpty(endpoint) Then config.Endpoint = New Uri(endpoint)
                    _BugsnagClient = New Client(config)
                    ' This callback runs for every report as it is sent, so the client ID and user
                    ' name come from whoever is active when the error happens, not when the client
                    ' was created.
                    _BugsnagClient.BeforeNotify(
                        Sub(report As Payload.Report)
                            ' The report may arrive without a user, so one is created before its
                            ' fields are filled.
                            If report.Event.User Is Nothing Then
                                report.Event.User = New Payload.User
                            End If
                            If GlobalApp.ActiveConnection IsNot Nothing Then
                                report.Event.User.Id = GlobalApp.ActiveConnection.ClientID
                            End If
                            If GlobalApp.currentUser IsNot Nothing Then
                                report.Event.User.Name = GlobalApp.currentUser.UserName
                            End If
                        End Sub)
                End If
            End SyncLock

            ' A failed send is swallowed here, so the local file entry above stays written and the
            ' caller never sees a reporting error.
            Try
                _BugsnagClient.Notify(ex)
            Catch

            End Try
        Catch

        End Try
    End Sub

    Public Shared Sub Write(ByVal message As String, ByVal ex As Exception)

        Try
            Write(ex)
        Catch ex2 As Exception
            'Unable to do anything about this. Mostly timeout error like, The call to SendMessageCallback  responsible for the report has timed out.
            'Logging is not currently available
        End Try
    End Sub

    ''' <summary>
    ''' The exception is recorded before the dialog is shown, so it is logged even if the dialog
    ''' fails. If either step throws, None is returned.
    ''' </summary>
    Public Shared Function Write(ByVal strWhatHappened As String, ByVal strHowUserAffected As String, ByVal strWhatUserCanDo As String, ByVal exceptionCaught As Exception, Optional ByVal Buttons As System.Windows.Forms.MessageBoxButtons = System.Windows.Forms.MessageBoxButtons.OK, Optional ByVal Icon As System.Windows.Forms.MessageBoxIcon = System.Windows.Forms.MessageBoxIcon.Exclamation, Optional ByVal DefaultButton As HandledExceptionManager.UserErrorDefaultButton = HandledExceptionManager.UserErrorDefaultButton.Default) As System.Windows.Forms.DialogResult
        Try
            'save the error message
            Write(exceptionCaught)

            'show the message to the user
            Return HandledExceptionManager.ShowDialog(strWhatHappened, strHowUserAffected, strWhatUserCanDo, exceptionCaught, Buttons, Icon, DefaultButton)
        Catch
            'trap all
            Return Windows.Forms.DialogResult.None
        End Try

    End Function

    Public Shared Sub WriteInfo(ByVal message As String)
        Try
            Dim logDir As String = IO.Path.Combine(Utils.getAppPath(), "Logs")

            ' Ensure the target folder exists
            IO.Directory.CreateDirectory(logDir)

            ' Log file per UTC day
            Dim logPath As String = IO.Path.Combine(logDir,
                String.Format("info_{0:yyyyMMdd}.log", DateTime.UtcNow))

            ' Build the log entry
            Dim logEntry As String = DateTime.Now.ToString("o") & ": " & message

            ' Only later entries get a leading newline, so the file neither starts with a blank
            ' line nor ends with a newline.
            If System.IO.File.Exists(logPath) Then
                'Append to the existing log file
                System.IO.File.AppendAllText(logPath, (Environment.NewLine & logEntry))
            Else
                ' Create the log file with the entry
                IO.File.WriteAllText(logPath, logEntry)
            End If

        Catch
            ' Never throw from logging
        End Try
    End Sub

End Class
End Namespace
