' Sends SMS messages and queries the credit balance through whichever provider the SMS settings
' name, dispatching on the provider ID compared with the enuSMSServices names. doSendSMS calls the
' provider once per recipient and reduces the replies to one result string with IsFailedReply. It
' writes that result to the booking SMS log in every case.
Imports Newtonsoft.Json
Imports Braletix.Library.SMSAPI

Public Class SendSMS
    ''' <summary>
    ''' Returns True only for SMSBROADCAST and CLICKATEL, the providers with a credit query; the
    ''' others, and an empty provider ID, return False with balance 0. An unknown provider throws,
    ''' is logged, and also returns False.
    ''' </summary>
    Public Shared Function getSMSBalance(ByRef balance As Decimal) As Boolean
        Try
            balance = 0
            Dim sms As Braletix.Library.SMS = New Braletix.Library.SMS
            If Not String.IsNullOrEmpty(sms.ProviderId) Then
                If sms.ProviderId = SMSAPI.enuSMSServices.SMSGLOBAL.ToString Then
                    Return False
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.SMSBROADCAST.ToString Then
                    ' The reply is reduced to a number by removing "OK" and colons, so "OK: 125.5"
                    ' gives 125.5; if parsing fails, TryParse leaves balance at 0 and True is
                    ' still returned.
                    Decimal.TryParse(SMSAPI.SMSBroadCastAPI.GetCredits(sms.SMSUsername, sms.SMSPassword).Replace("OK", "").Replace(":", "").Trim(), balance)
                    Return True
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.SMSGLOBALMXT.ToString Then
                    Return False
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.TEXTMAGIC.ToString Then
                    Return False
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.MESSAGEMEDIA.ToString Then
                    Return False
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.CLICKATEL.ToString Then
                    Decimal.TryParse(SMSAPI.ClickatelAPI.GetCredits().Replace("Credit", "").Replace(":", "").Trim(), balance)
                    Return True
                Else
                    Throw New Exception("SMS Provider Not Supported")
                End If
            End If
        Catch ex As Exception
            Errors.LogError.Write("SMS: " & ex.ToString(), ex)
        End Try
        Return False
    End Function

    Public Shared Function doSendSMS(ByVal Message As MyMessage, UserSentDate As Date) As Boolean
        Dim ErrorMsg As String = ""
        Dim smsSuccess As Boolean = False
        Dim FirstFailure As String = Nothing
        Try
            ' Empty content or a missing provider ends up in the Catch, so the log gets "ERROR:"
            ' plus the reason and False is returned.
            If (Message.Content.Trim() = "") Then
                Throw New System.Exception("No Message Content")
            End If
            Dim sms As Braletix.Library.SMS = New Braletix.Library.SMS
            If String.IsNullOrEmpty(sms.ProviderId) Then
                Throw New System.Exception("NO SMS Provider")
            End If

            ' Each recipient gets a separate provider call. The first failing reply is kept; if none
            ' fails, the last recipient's reply decides success and is logged. SentToAsList
            ' returns Nothing when SentTo is unset, which throws here and ends up in the Catch.
            For Each SentTo As String In Message.SentToAsList()
                If sms.ProviderId = SMSAPI.enuSMSServices.SMSGLOBAL.ToString Then
                    ErrorMsg = SMSGlobalAPI.SendSMS(Message.SentFrom.Name, sms.SMSUsername, sms.SMSPassword, SentTo, Message.Content)
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.SMSBROADCAST.ToString Then
                    ErrorMsg = SMSBroadCastAPI.SendSMS(Message.SentFrom.Name, sms.SMSUsername, sms.SMSPassword, SentTo, Message.Content)
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.SMSGLOBALMXT.ToString Then
                    ErrorMsg = SMSGlobalMXTAPI.SendSMS(Message.SentFrom.Name, sms.SMSUsername, sms.SMSPassword, SentTo, Message.Content)
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.TEXTMAGIC.ToString Then
                    ' TextMagic is the one provider sent no sender ID; the others read
                    ' SentFrom.Name, so SentFrom must be set for them.
                    ErrorMsg = TextMagicRESTAPI.SendSMS(sms.SMSUsername, sms.SMSPassword, SentTo, Message.Content)
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.MESSAGEMEDIA.ToString Then
                    ErrorMsg = MessageMediaAPI.SendSMS(Message.SentFrom.Name, sms.SMSUsername, sms.SMSPassword, SentTo, Message.Content)
                ElseIf sms.ProviderId = SMSAPI.enuSMSServices.CLICKATEL.ToString Then
                    ErrorMsg = ClickatelAPI.SendSMS(Message.SentFrom.Name, SentTo, Message.Content)
                Else
                    Throw New Exception("SMS Provider Not Supported")
                End If
                If FirstFailure Is Nothing AndAlso IsFailedReply(ErrorMsg) Then
                    FirstFailure = ErrorMsg
                End If
            Next
            If FirstFailure IsNot Nothing Then
                ErrorMsg = FirstFailure
            End If
            ' With no recipients no provider call is made, ErrorMsg stays empty and the result
            ' counts as success.
            smsSuccess = Not IsFailedReply(ErrorMsg)
        Catch ex As Exception
            ErrorMsg = "ERROR:" & ex.Message
            Errors.LogError.Write("SMS: " & ex.ToString(), ex)
        Finally
            'Update the SMS Log here
            Braletix.Library.DAL.BookingSMSExtended.saveSentResult(Message, ErrorMsg, SMSUtils.SMSLogMsgType.SMS, UserSentDate)
        End Try
        Return smsSuccess
    End Function

    ''' <summary>
    ''' A reply counts as failed if it contains "BAD" anywhere or starts with "ERROR"; Nothing
    ''' counts as success. For example "OK: 123" passes and "ERROR: no credit" fails.
    ''' </summary>
    Private Shared Function IsFailedReply(ByVal reply As String) As Boolean
        Return reply IsNot Nothing AndAlso (reply.Contains("BAD") OrElse reply.StartsWith("ERROR"))
    End Function

End Class
