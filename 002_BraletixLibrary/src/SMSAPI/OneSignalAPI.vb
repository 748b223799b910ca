Imports OneSignal.RestAPIv3.Client
Imports OneSignal.RestAPIv3.Client.Resources.Notifications

Namespace SMSAPI
''' <summary>
''' Push messages through OneSignal, with the push account of the system settings
''' (Push.getPushBoxAccount: the app id and the REST key). A device is found by its tag
''' contact_number, the mobile number the message is sent to.
''' </summary>
Public Class OneSignalAPI
    Private Shared ReadOnly ONESIGNAL_API As String = If(System.Configuration.ConfigurationManager.AppSettings("OneSignalURL"), "https://onesignal.com/api/v1")
    Private Const TAG_NAME As String = "contact_number"

    ''' <summary>
    ''' One notification per recipient; the last one's result is returned. Nothing when no push
    ''' account is set.
    ''' </summary>
    Public Shared Function Send(ByVal Message As MyMessage, ByVal Subject As String) As NotificationCreateResult
        Dim appId As String = "", secret As String = ""
        Push.getPushBoxAccount(appId, secret)
        If appId = "" OrElse secret = "" Then Return Nothing

        Dim client As New OneSignalClient(secret, ONESIGNAL_API)
        Dim result As NotificationCreateResult = Nothing
        For Each sendTo As String In Message.SentToAsList()
            Dim options As New NotificationCreateOptions()
            options.AppId = New Guid(appId)
            options.Headings.Add("en", Subject)
            options.Contents.Add("en", Message.Content)
            options.Filters = New List(Of INotificationFilter)
            options.Filters.Add(New NotificationFilterField() With {.Field = NotificationFilterFieldTypeEnum.Tag, .Key = TAG_NAME, .Relation = "=", .Value = sendTo})
            result = client.Notifications.Create(options)
        Next
        Return result
    End Function
End Class
End Namespace
