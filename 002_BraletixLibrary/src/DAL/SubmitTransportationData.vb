' Defines the JSON payload for a transportation submission: four image strings, a client_avail
' flag, name, email, signature and a note, each bound by its JsonProperty key through
' Newtonsoft.Json.
Imports Newtonsoft.Json

Namespace DAL
    Public Class SubmitTransportationData

        <JsonProperty("image")>
        Public Property image As String

        <JsonProperty("image1")>
        Public Property image1 As String

        <JsonProperty("image2")>
        Public Property image2 As String

        <JsonProperty("image3")>
        Public Property image3 As String

        ''' <summary>
        ''' Not nullable, so a payload without this key reads as False.
        ''' </summary>
        <JsonProperty("client_avail")>
        Public Property client_avail As Boolean

        <JsonProperty("name")>
        Public Property name As String

        <JsonProperty("email")>
        Public Property email As String

        <JsonProperty("signature")>
        Public Property signature As String

        <JsonProperty("note")>
        Public Property note As String

    End Class

End Namespace
