' Defines plain classes that Newtonsoft.Json maps to and from a JSON payload. JSAData holds
' booking and contact ids, start, finish and duration as text, a list of JSAresponse items, fixed
' role fields and a list of JSAsignee items. The JsonProperty strings, not the property names,
' decide which keys are read and written, so a property can be renamed without changing the keys,
' while editing an attribute string does change them.
Imports Newtonsoft.Json

Namespace DAL
    Public Class JSAData

        ''' <summary>
        ''' bookingID and supplierContactID are strings here, unlike the Long ids in PrestartHeader,
        ''' so no numeric check is applied when they are read.
        ''' </summary>
        <JsonProperty("bookingID")>
        Public Property bookingID As String

        <JsonProperty("supplierContactID")>
        Public Property supplierContactID As String

        <JsonProperty("startTime")>
        Public Property startTime As String

        <JsonProperty("finishTime")>
        Public Property finishTime As String

        <JsonProperty("duration")>
        Public Property duration As String

        <JsonProperty("responses")>
        Public Property responses As List(Of JSAresponse)

        ''' <summary>
        ''' operatorTC is the only role TC field typed as Integer, so non-numeric text fails
        ''' deserialization here while the same text in dogmenTC is accepted.
        ''' </summary>
        <JsonProperty("operatorTC")>
        Public Property operatorTC As Integer

        <JsonProperty("operatorsignature")>
        Public Property operatorsignature As String

        <JsonProperty("dogmenTC")>
        Public Property dogmenTC As String

        <JsonProperty("dogmensignature")>
        Public Property dogmensignature As String

        <JsonProperty("dogmen2TC")>
        Public Property dogmen2TC As String

        <JsonProperty("dogmen2signature")>
        Public Property dogmen2signature As String

        <JsonProperty("riggerTC")>
        Public Property riggerTC As String

        <JsonProperty("riggersignature")>
        Public Property riggersignature As String

        <JsonProperty("sitesupervisorTC")>
        Public Property sitesupervisorTC As String

        <JsonProperty("sitesupervisorsignature")>
        Public Property sitesupervisorsignature As String

        ''' <summary>
        ''' Each entry carries its own name, signature and integer TC; if the key is absent the
        ''' property stays Nothing, not an empty list.
        ''' </summary>
        <JsonProperty("signees")>
        Public Property signees As List(Of JSAsignee)

    End Class

    ''' <summary>
    ''' Holds one answer, linked by jsaQuestionID; the integer ids are not nullable, so a JSON null
    ''' for any of them fails deserialization.
    ''' </summary>
    Public Class JSAresponse

        <JsonProperty("jsaQuestionID")>
        Public Property jsaQuestionID As Integer

        <JsonProperty("consequenceID")>
        Public Property consequenceID As Integer

        <JsonProperty("probabilityID")>
        Public Property probabilityID As Integer

        <JsonProperty("riskID")>
        Public Property riskID As Integer

        <JsonProperty("comment")>
        Public Property comment As String

        <JsonProperty("na")>
        Public Property na As Integer

    End Class


    Public Class JSAsignee

        <JsonProperty("signeename")>
        Public Property signeename As String

        <JsonProperty("signeesignature")>
        Public Property signeesignature As String

        <JsonProperty("TC")>
        Public Property TC As Integer

    End Class

End Namespace
