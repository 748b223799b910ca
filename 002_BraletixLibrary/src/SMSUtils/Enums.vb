' Codes for message channels, message kinds, attachment sources and logged message types.
Namespace SMSUtils
''' <summary>
''' Push is 2 here but 3 in SMSLogMsgType, where 2 is Canvas, so convert between the two by name,
''' not by casting the number.
''' </summary>
Public Enum MessageType
    SMS = 0
    Email = 1
    Push = 2
End Enum

Public Enum MessageTypeExt
    CustomerEmail = 0
    CustomerSMS = 1
    TipEmail = 2
    TipSMS = 3
    OperatorEmail = 4
    OperatorSMS = 5
    OtherWorkerEmail = 6
    OtherWorkerSMS = 7
    SupplierEmail = 8
    SupplierSMS = 9
    DriverEmail = 10
    DriverSMS = 11
    CranePack = 12
    SupplierRequestEmail = 13
    SupplierRequestSMS = 14
    SiteAddressContact = 15
    SupplierEmailConfirmation = 16
    TransportationEmail = 17
    TransportOrderEmail = 18
    CustomerFollowUpSMS = 19
    CustomerFollowUpEmail = 20
    TransportDocketEmail = 21
    BookingCancelled = 22
    SalesPersonSMS = 23
    SalesPersonPush = 24
    SalesPersonEmail = 25
    EmailInvoice = 26
    NA = 999
End Enum

''' <summary>
''' Implicit values, so Free is 0.
''' </summary>
Public Enum EmailAttachmentSources
    Free
    CranePack
    FromFiles
    NA
End Enum

Public Enum SMSLogMsgType
    SMS = 0
    Email = 1
    Canvas = 2
    Push = 3
End Enum
End Namespace
