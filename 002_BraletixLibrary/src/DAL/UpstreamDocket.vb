' Describes a nested JSON structure for dockets. DocketBookDataHeader wraps an organisation id, a
' source group id and a list of DocketBookData; each docket holds a DocketBookContact with a
' DocketBookAddress, a list of DocketBookItem lines and DocketBookCustomField values.
' DocketBookResponse reads back only an id. Newtonsoft.Json uses the JsonProperty names, so
' several properties have .NET names that differ from their keys.
Imports Newtonsoft.Json

Namespace DAL
    Public Class DocketBookResponse
        <JsonProperty("id")>
        Public Property id As String
    End Class

    Public Class DocketBookDataHeader
        <JsonProperty("organisationId")>
        Public Property organisationId As String

        <JsonProperty("sourceOrganisationGroupId")>
        Public Property sourceOrganisationGroupId As String

        ''' <summary>
        ''' The property is Dockets but the key stays lowercase "dockets", as the attribute fixes
        ''' it.
        ''' </summary>
        <JsonProperty("dockets")>
        Public Property Dockets As List(Of DocketBookData)
    End Class

    Public Class DocketBookData
        <JsonProperty("customerContact")>
        Public Property customerContact As DocketBookContact

        '"date" is a bit of a "reserved word" in .NET
        <JsonProperty("date")>
        Public Property DocketDate As String

        <JsonProperty("docketNumber")>
        Public Property docketNumber As String

        ''' <summary>
        ''' Operator is a VB keyword, so the property carries another name while JsonProperty keeps
        ''' the key "operator".
        ''' </summary>
        <JsonProperty("operator")>
        Public Property operatorName As String

        <JsonProperty("customerRefNo")>
        Public Property customerRefNo As String

        <JsonProperty("supplierRefNo")>
        Public Property supplierRefNo As String

        <JsonProperty("items")>
        Public Property items As List(Of DocketBookItem)

        <JsonProperty("customFieldValues")>
        Public Property customFieldValues As List(Of DocketBookCustomField)

        ''' <summary>
        ''' Integers with no unit stated in the code; an unset value is written as 0, and a JSON
        ''' null fails deserialization.
        ''' </summary>
        <JsonProperty("breakTime")>
        Public Property breakTime As Integer

        <JsonProperty("travelTime")>
        Public Property travelTime As Integer

        ''' <summary>
        ''' Start and end times, like the docket date, are strings, so their format is set by
        ''' whoever fills them and is not checked here.
        ''' </summary>
        <JsonProperty("startTime")>
        Public Property startTime As String

        <JsonProperty("endTime")>
        Public Property endTime As String
    End Class

    Public Class DocketBookContact
        <JsonProperty("displayName")>
        Public Property displayName As String

        <JsonProperty("physicalAddress")>
        Public Property physicalAddress As DocketBookAddress

        ''' <summary>
        ''' A list of plain strings kept apart from the structured physicalAddress; both can be
        ''' filled.
        ''' </summary>
        <JsonProperty("addresses")>
        Public Property addresses As List(Of String)
    End Class

    Public Class DocketBookAddress
        <JsonProperty("streetNum")>
        Public Property streetNum As String

        <JsonProperty("streetName")>
        Public Property streetName As String

        <JsonProperty("suburb")>
        Public Property suburb As String

        <JsonProperty("state")>
        Public Property state As String

        <JsonProperty("postCode")>
        Public Property postCode As String

        <JsonProperty("country")>
        Public Property country As String
    End Class

    Public Class DocketBookItem
        <JsonProperty("resourceName")>
        Public Property resourceName As String

        <JsonProperty("resourceId")>
        Public Property resourceId As String

        <JsonProperty("unitOfMeasure")>
        Public Property unitOfMeasure As String

        ''' <summary>
        ''' Decimal keeps fractional amounts exact, so 2.5 stays 2.5 rather than a binary
        ''' approximation.
        ''' </summary>
        <JsonProperty("quantity")>
        Public Property quantity As Decimal

        <JsonProperty("timestamp")>
        Public Property timestamp As String
    End Class

    ''' <summary>
    ''' Pairs a fieldId with a string value, so every custom value is sent as text whatever the
    ''' field holds.
    ''' </summary>
    Public Class DocketBookCustomField
        <JsonProperty("fieldId")>
        Public Property fieldId As String

        <JsonProperty("value")>
        Public Property value As String
    End Class
End Namespace
