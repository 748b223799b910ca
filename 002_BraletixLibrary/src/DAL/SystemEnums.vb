Namespace DAL
Public Enum ScheduleShowType
    AssetOnly = 0
    OperatorOnly = 1
End Enum

Public Enum ScheduleAvailableShowType
    Daily = 0
    Hourly = 1
End Enum

''' <summary>
''' Sent to Alert.InsertAlert as the alert's priority; ClientApp passes 1 for the same docket alert.
''' </summary>
Public Enum enuWebNotificationSource
    BookingInfo = 1
End Enum

End Namespace

Namespace SMSAPI
''' <summary>
''' The numeric values are fixed explicitly from 0, so stored codes stay stable if members are
''' reordered.
''' </summary>
Public Enum enuSMSServices
    SMSGLOBAL = 0
    SMSBROADCAST = 1
    SMSGLOBALMXT = 2
    TEXTMAGIC = 3
    MESSAGEMEDIA = 4
    CLICKATEL = 5
End Enum
End Namespace
