' Defines the JSON shape of a prestart record. PrestartHeader carries booking, contact and machine
' ids as Long, a list of PrestartAnswer items, three machine-hour readings, three general images,
' three meter images, signatures, times and notes as text. Newtonsoft.Json matches each
' JsonProperty key, so the attribute strings set the payload format.
Imports Newtonsoft.Json

Namespace DAL
    Public Class PrestartHeader

        ''' <summary>
        ''' The ids are Long, so a missing key leaves 0, while a JSON null or non-numeric text fails
        ''' deserialization.
        ''' </summary>
        <JsonProperty("bookingID")>
        Public Property bookingID As Long

        <JsonProperty("supplierContactID")>
        Public Property supplierContactID As Long

        <JsonProperty("supplierMachineID")>
        Public Property supplierMachineID As Long

        <JsonProperty("answers")>
        Public Property answers As List(Of PrestartAnswer)

        ''' <summary>
        ''' Hour readings stay as text, so no numeric check is made here and an empty string is
        ''' accepted.
        ''' </summary>
        <JsonProperty("machineHours")>
        Public Property machineHours As String

        <JsonProperty("secondmachineHours")>
        Public Property secondmachineHours As String

        <JsonProperty("thirdmachineHours")>
        Public Property thirdmachineHours As String

        <JsonProperty("image1")>
        Public Property image1 As String

        <JsonProperty("image2")>
        Public Property image2 As String

        <JsonProperty("image3")>
        Public Property image3 As String

        <JsonProperty("meterImage1")>
        Public Property meterImage1 As String

        <JsonProperty("meterImage2")>
        Public Property meterImage2 As String

        <JsonProperty("meterImage3")>
        Public Property meterImage3 As String

        ''' <summary>
        ''' Signature and image fields are plain strings, so their content passes through without
        ''' any decoding.
        ''' </summary>
        <JsonProperty("signature")>
        Public Property signature As String

        <JsonProperty("siteContactName")>
        Public Property siteContactName As String

        <JsonProperty("siteContactSignature")>
        Public Property siteContactSignature As String

        <JsonProperty("startTime")>
        Public Property startTime As String

        <JsonProperty("finishTime")>
        Public Property finishTime As String

        <JsonProperty("notes")>
        Public Property notes As String

    End Class

    Public Class PrestartAnswer

        <JsonProperty("questionID")>
        Public Property questionID As Long

        <JsonProperty("question")>
        Public Property question As String

        <JsonProperty("response")>
        Public Property response As String
        
        <JsonProperty("message")>
        Public Property message As String

        <JsonProperty("image")>
        Public Property image As String

        ''' <summary>
        ''' Nullable, so an answer that omits the key or sends null keeps Nothing, which differs
        ''' from False; code reading it has to handle all three states.
        ''' </summary>
        <JsonProperty("isMandatory")>
        Public Property isMandatory As Boolean?

    End Class

End Namespace
