' Defines the JSON shape of a web timesheet: contact, date and times, dockets, four images,
' activities with allowances, question responses and GPS points. Question responses arrive as a
' JSON string under "timesheetQuestionsResponse"; setting that string parses it at once into a
' typed list kept in a private field, which TimesheetQuestionsResponse then exposes. The two
' properties share that field.
Imports Newtonsoft.Json

Namespace DAL
    Public Class WebTimeSheet

        ''' <summary>
        ''' The raw string and the parsed list back the two response properties; only the string
        ''' setter updates both.
        ''' </summary>
        Private mTimesheetQuestionsResponseString As String
        Private mTimesheetQuestionsResponse As List(Of TimesheetQuestionResponse)

        <JsonProperty("supplierContactID")>
        Public Property supplierContactID As Long

        <JsonProperty("timesheetDate")>
        Public Property timesheetDate As String

        <JsonProperty("startTime")>
        Public Property startTime As String

        <JsonProperty("finishTime")>
        Public Property finishTime As String

        <JsonProperty("lunch")>
        Public Property lunch As String

        <JsonProperty("dockets")>
        Public Property dockets As List(Of TimeSheetDocket)

        <JsonProperty("image1")>
        Public Property image1 As String

        <JsonProperty("image2")>
        Public Property image2 As String

        <JsonProperty("image3")>
        Public Property image3 As String

        <JsonProperty("image4")>
        Public Property image4 As String

        <JsonProperty("activities")>
        Public Property activities As List(Of TimeSheetActivity)

        <JsonProperty("notes")>
        Public Property notes As String

        <JsonProperty("timesheetQuestionsResponse")>
        Public Property TimesheetQuestionsResponseString As String
            Get
                Return mTimesheetQuestionsResponseString
            End Get
            Set(ByVal value As String)
                mTimesheetQuestionsResponseString = value
                ' Null or empty text sets the list to Nothing; other text must be a JSON array of
                ' responses, and malformed text throws from the setter, which makes deserializing
                ' the whole timesheet fail. Example: [{"TimesheetQuestionID":3,"answer":"Yes"}]
                ' yields one item with ID 3 and Answer "Yes".
                If Not String.IsNullOrEmpty(value) Then
                    mTimesheetQuestionsResponse = Newtonsoft.Json.JsonConvert.DeserializeObject(Of List(Of TimesheetQuestionResponse))(value)
                Else
                    mTimesheetQuestionsResponse = Nothing
                End If
            End Set
        End Property

        Public Property TimesheetQuestionsResponse As List(Of TimesheetQuestionResponse)
            Get
                Return mTimesheetQuestionsResponse
            End Get
            Set(ByVal value As List(Of TimesheetQuestionResponse))
                ' Setting the list here leaves TimesheetQuestionsResponseString as it was, so
                ' after this call the string and the list can disagree.
                mTimesheetQuestionsResponse = value
            End Set
        End Property

        ''' <summary>
        ''' Without JsonProperty, Newtonsoft.Json uses the property name itself as the key, as it
        ''' also does for activityCode.
        ''' </summary>
        Public Property gpsTracking As List(Of timesheetGPS)
        
    End Class

    Public Class TimeSheetDocket
        <JsonProperty("docketID")>
        Public Property docketID As String
    End Class


    Public Class TimeSheetActivity
        ''' <summary>
        ''' siteID and costCode are not nullable, so a JSON null for either fails deserialization
        ''' and a missing key leaves 0.
        ''' </summary>
        <JsonProperty("siteID")>
        Public Property siteID As Integer

        <JsonProperty("costCode")>
        Public Property costCode As Integer
        
        Public Property activityCode As String

        <JsonProperty("start")>
        Public Property start As String

        <JsonProperty("finish")>
        Public Property finish As String

        <JsonProperty("notes")>
        Public Property notes As String

        <JsonProperty("allowances")>
        Public Property allowances As List(Of TimeSheetActivityAllowance)

    End Class

    Public Class TimeSheetActivityAllowance
        <JsonProperty("allowanceID")>
        Public Property allowanceID As String
    End Class

    ''' <summary>
    ''' A response that omits the question id key reads as question 0.
    ''' </summary>
    Public Class TimesheetQuestionResponse
        <JsonProperty("TimesheetQuestionID")>
        Public Property TimesheetQuestionID As Integer

        <JsonProperty("answer")>
        Public Property Answer As String

        <JsonProperty("response")>
        Public Property Response As String

    End Class

    ''' <summary>
    ''' One GPS point of a timesheet; timestamp is ISO 8601 text.
    ''' </summary>
    Public Class timesheetGPS
        Public Property latitude As Double
        Public Property longitude As Double
        Public Property timestamp As String
    End Class

End Namespace
