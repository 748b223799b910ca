' Sends a push notification for a message through the OneSignal API wrapper and records the
' outcome in the booking SMS log, and reads the PushBox account settings from the SystemSetting
' table. doSendPUSH is the public entry point and only reorders its arguments for OneSignal.
Imports Newtonsoft.Json
Imports System.Data
Imports Braletix.Library.SMSAPI

Public Class Push
    ''' <summary>
    ''' Both outputs are reset to empty first, so a missing row or a NULL column leaves an empty
    ''' string; only the first row is read.
    ''' </summary>
    Public Shared Sub getPushBoxAccount(ByRef AppID As String, ByRef Secret As String)
        AppID = ""
        Secret = ""
        Dim sql As String = "select PushBox_APPID, PushBox_Secret from SystemSetting"
        Dim ds As DataSet = Microsoft.ApplicationBlocks.Data.SqlHelper.ExecuteDataset(Braletix.Library.Utils.ConnectionString, System.Data.CommandType.Text, sql, Nothing)
        For Each dRow As DataRow In ds.Tables(0).Rows
            If Not (DBNull.Value.Equals(dRow("PushBox_APPID"))) Then
                AppID = dRow("PushBox_APPID").ToString
            End If
            If Not (DBNull.Value.Equals(dRow("PushBox_Secret"))) Then
                Secret = dRow("PushBox_Secret").ToString
            End If
            Exit For
        Next
    End Sub
    Public Shared Function doSendPUSH(ByVal Message As MyMessage, UserSentDate As Date, ByVal Subject As String) As Boolean
        Return OneSignal(Message, Subject, UserSentDate)
    End Function

    Private Shared Function OneSignal(ByVal Message As MyMessage, ByVal Subject As String, UserSentDate As Date) As Boolean
        Dim ErrorMsg As String = ""
        Dim pushSuccess As Boolean = False
        Try
            Dim ret = OneSignalAPI.Send(Message, Subject)
            If ret Is Nothing Then
                ErrorMsg = "ERROR: please retry"
            Else
                ' A reply whose Id starts with "ERROR:" is a failure and that Id is logged as is;
                ' on success "OK:" plus the Id is logged.
                If (ret.Id.StartsWith("ERROR:")) Then
                    ErrorMsg = ret.Id
                Else
                    pushSuccess = True
                    ErrorMsg = "OK:" & ret.Id
                End If
            End If
        Catch ex As Exception
            Errors.LogError.Write(ex)
            ErrorMsg = ex.Message
        Finally
            ' Runs on success, failure and exception alike, so every attempt leaves a log entry.
            Braletix.Library.DAL.BookingSMSExtended.saveSentResult(Message, ErrorMsg, SMSUtils.SMSLogMsgType.Push, UserSentDate)
        End Try
        Return pushSuccess
    End Function

End Class
