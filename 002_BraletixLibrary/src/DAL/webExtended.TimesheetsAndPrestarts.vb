' Writes timesheets and prestart checklists, sent as JSON, into SQL Server through stored
' procedures, and reads the timesheet questions for a supplier contact. SubmitTimesheet
' deserializes a WebTimeSheet and turns its date and time strings into values with the private
' helpers. It writes the header through submitTimeSheet, then uses the returned TimeSheetDetailID
' as the parent key for dockets, activities (with their allowances), question responses and GPS
' points, all inside one TransactionScope. SubmitPreStart saves a prestart header and links each
' answer row to the id that save returns, then raises a notification and, when there is no
' booking, builds an equipment prestart document. Exceptions are logged with LogError and turned
' into a False, -1 or Nothing result instead of being rethrown.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web
Imports Braletix.Library.DAL
Imports Braletix.Library.Errors
Imports Newtonsoft.Json
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL


    Partial Public Class webExtended

#Region "Timesheets/Prestarts/Inspections"
        ''' <summary>
        ''' Turns an "h:mm" string into a decimal number of hours, not minutes: "01:30" gives 90
        ''' total minutes and 90 / 60 = 1.5. The "/" operator divides as floating point, so
        ''' fractions survive before the result becomes Decimal. It returns 0 when the string cannot
        ''' be used, so a bad value never stops the caller.
        ''' </summary>
        Private Shared Function parseTime2Minutes(ByVal time As String) As Decimal
            Try
                ' A Nothing argument throws here; the empty Catch swallows it and the method
                ' returns 0.
                Dim parts As String() = time.Split(":")
                ' Only exactly two parts are accepted, so "1:30:00" or "90" both give 0 rather
                ' than a partial value.
                If Not parts.Length = 2 Then
                    Return 0
                End If
                Dim hours As Integer
                ' The success flag is ignored on purpose: a failed TryParse leaves the out value
                ' at 0, so "1:xx" counts as 1 hour and 0 minutes, that is 1.
                Dim nouse = Integer.TryParse(parts(0), hours)
                Dim minutes As Integer
                nouse = Integer.TryParse(parts(1), minutes)
                ' Minutes above 59 are not rejected; "0:90" gives 90 minutes, the same 1.5 hours
                ' as "1:30".
                Dim total As Integer = hours * 60 + minutes
                Return total / 60
            Catch ex As Exception

            End Try
            ' Reached only after the Catch, when Split or the arithmetic threw.
            Return 0
        End Function
        ''' <summary>
        ''' Reads a timesheet date ("yyyy-MM-dd", "dd/MM/yyyy", "dd-MM-yyyy", else the current
        ''' culture); Nothing when it cannot be read.
        ''' </summary>
        Private Shared Function convertString2Date(ByVal value As String) As Date?
            Dim result As Date
            ' The three exact formats are tried first with the invariant culture, so "dd/MM/yyyy"
            ' stays day-first whatever the server culture; only then does the culture-dependent
            ' Date.TryParse get a chance.
            If Date.TryParseExact(value, {"yyyy-MM-dd", "dd/MM/yyyy", "dd-MM-yyyy"}, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, result) _
                OrElse Date.TryParse(value, result) Then
                ' Any time part is dropped, so the caller can add a time of day to a clean
                ' midnight value.
                Return result.Date
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' The time of day in value (such as "07:30" or "7:30 AM") on the given day; Nothing when
        ''' value holds no time.
        ''' </summary>
        Private Shared Function parseTime(ByVal value As String, ByVal day As Date) As Date?
            Dim result As Date
            ' Parsing with the invariant culture accepts both 24-hour and AM/PM forms; a time-only
            ' string gets some date attached by the parser, but only its TimeOfDay is kept below.
            If String.IsNullOrWhiteSpace(value) OrElse Not Date.TryParse(value, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, result) Then
                Return Nothing
            End If
            ' For example "07:30" with a day at midnight gives that day at 07:30; a finish time
            ' earlier than the start stays on the same day and is not moved to the next one.
            Return day.Date.Add(result.TimeOfDay)
        End Function

        ''' <summary>
        ''' An ISO 8601 timestamp as local time; DBNull when it cannot be read.
        ''' </summary>
        Private Shared Function convert8601(ByVal value As String) As Object
            Dim result As DateTimeOffset
            ' With AssumeLocal, a timestamp without an offset is read as server local time, while
            ' one with an offset is converted; for example a UTC "10:00:00+00:00" becomes the
            ' matching server local clock time.
            If DateTimeOffset.TryParse(value, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AssumeLocal, result) Then
                Return result.LocalDateTime
            End If
            ' DBNull rather than Nothing, so the result can go straight into a SqlParameter and
            ' store NULL.
            Return DBNull.Value
        End Function
        ''' <summary>
        ''' Returns True only when the header and every child list were written. It returns False
        ''' when the JSON deserializes to Nothing, when the timesheet is already approved, or on any
        ''' exception, which is logged. The stored procedure calls share one transaction, so a
        ''' failure partway rolls back the rows from earlier calls.
        ''' </summary>
        Public Shared Function SubmitTimesheet(ByVal JSONString As String) As Boolean
            ' Read committed, the level each call had before it ran in the transaction, and the longest
            ' time allowed.
            Dim scope As New Transactions.TransactionScope(Transactions.TransactionScopeOption.Required, New Transactions.TransactionOptions With {.IsolationLevel = Transactions.IsolationLevel.ReadCommitted, .Timeout = Transactions.TransactionManager.MaximumTimeout})
            ' Any exception below skips scope.Complete, so the Finally block disposes an
            ' uncompleted scope and every row written so far is rolled back.
            Try
                ' Malformed JSON throws and ends in the Catch; JSON that deserializes to Nothing
                ' (such as "null") skips the whole block and returns False.
                Dim timesheet As WebTimeSheet = JsonConvert.DeserializeObject(Of WebTimeSheet)(JSONString)
                If Not timesheet Is Nothing Then
                    Dim timesheetParams(9) As SqlParameter
                    timesheetParams(0) = New SqlParameter("@supplierContactID", SqlDbType.BigInt)
                    timesheetParams(0).Direction = ParameterDirection.Input
                    timesheetParams(0).Value = timesheet.supplierContactID
                    ' The timesheet date, start and finish are required: an unreadable value
                    ' throws, which fails the whole submission before any database call.
                    Dim timesheetDate = convertString2Date(timesheet.timesheetDate)
                    If timesheetDate Is Nothing Then
                        Throw New Exception("Cannot parse the timesheet date")
                    End If
                    timesheetParams(1) = New SqlParameter("@timesheetDate", SqlDbType.DateTime)
                    timesheetParams(1).Direction = ParameterDirection.Input
                    timesheetParams(1).Value = timesheetDate
                    ' CDate unwraps the nullable date checked above; start and finish are both
                    ' placed on the timesheet date.
                    Dim startTime = parseTime(timesheet.startTime, CDate(timesheetDate))
                    If startTime Is Nothing Then
                        Throw New Exception("Cannot parse the startTime")
                    End If
                    timesheetParams(2) = New SqlParameter("@startTime", SqlDbType.DateTime)
                    timesheetParams(2).Direction = ParameterDirection.Input
                    timesheetParams(2).Value = startTime
                    Dim finishTime = parseTime(timesheet.finishTime, CDate(timesheetDate))
                    If finishTime Is Nothing Then
                        Throw New Exception("Cannot parse the finishTime")
                    End If
                    timesheetParams(3) = New SqlParameter("@finishTime", SqlDbType.DateTime)
                    timesheetParams(3).Direction = ParameterDirection.Input
                    timesheetParams(3).Value = finishTime

                    ' Lunch is optional in effect: an unreadable or missing value becomes 0 hours,
                    ' and "00:30" is sent as 0.5.
                    Dim lunch = parseTime2Minutes(timesheet.lunch)
                    timesheetParams(4) = New SqlParameter("@lunch", SqlDbType.Decimal)
                    timesheetParams(4).Direction = ParameterDirection.Input
                    timesheetParams(4).Value = lunch


                    timesheetParams(5) = New SqlParameter("@image1", SqlDbType.NVarChar)
                    timesheetParams(5).Direction = ParameterDirection.Input
                    ' An empty or missing image string is stored as NULL instead of an empty
                    ' string; the same rule holds for image2 to image4.
                    If Not timesheet.image1 Is Nothing AndAlso timesheet.image1.Length > 0 Then
                        timesheetParams(5).Value = timesheet.image1
                    Else
                        timesheetParams(5).Value = DBNull.Value
                    End If
                    timesheetParams(6) = New SqlParameter("@image2", SqlDbType.NVarChar)
                    timesheetParams(6).Direction = ParameterDirection.Input
                    If Not timesheet.image2 Is Nothing AndAlso timesheet.image2.Length > 0 Then
                        timesheetParams(6).Value = timesheet.image2
                    Else
                        timesheetParams(6).Value = DBNull.Value
                    End If
                    timesheetParams(7) = New SqlParameter("@image3", SqlDbType.NVarChar)
                    timesheetParams(7).Direction = ParameterDirection.Input
                    If Not timesheet.image3 Is Nothing AndAlso timesheet.image3.Length > 0 Then
                        timesheetParams(7).Value = timesheet.image3
                    Else
                        timesheetParams(7).Value = DBNull.Value
                    End If
                    timesheetParams(8) = New SqlParameter("@image4", SqlDbType.NVarChar)
                    timesheetParams(8).Direction = ParameterDirection.Input
                    If Not timesheet.image4 Is Nothing AndAlso timesheet.image4.Length > 0 Then
                        timesheetParams(8).Value = timesheet.image4
                    Else
                        timesheetParams(8).Value = DBNull.Value
                    End If
                    ' Missing notes are sent as an empty string, not NULL, unlike the images.
                    If (timesheet.notes Is Nothing) Then
                        timesheet.notes = ""
                    End If
                    timesheetParams(9) = New SqlParameter("@Notes", SqlDbType.NVarChar, 1000)
                    timesheetParams(9).Direction = ParameterDirection.Input
                    timesheetParams(9).Value = timesheet.notes


                    ' The header is written first because its result row supplies the detail ID
                    ' that every child row below needs.
                    Dim ds = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "submitTimeSheet", timesheetParams)

                    ' The first row of the first result table must hold TimeSheetID,
                    ' TimeSheetDetailID and isApproved; if the procedure returns no row, Rows(0)
                    ' throws and the transaction rolls back.
                    Dim timesheetID As Long = ds.Tables(0).Rows(0)("TimeSheetID")

                    Dim timesheetDetailID As Long = ds.Tables(0).Rows(0)("TimeSheetDetailID")
                    Dim isApproved As Boolean = ds.Tables(0).Rows(0)("isApproved")
                    ' An already approved timesheet ends here: the scope is completed so whatever
                    ' submitTimeSheet did is committed, no child rows are written, and the caller
                    ' gets False; the Finally block still disposes the scope.
                    If isApproved = True Then
                        scope.Complete()
                        Return False
                    End If

                    ' Each docket becomes one SubmitTimeSheetDetailDockets call linked to the
                    ' detail ID; the array slots are refilled with new parameter objects on every
                    ' pass.
                    If Not timesheet.dockets Is Nothing Then
                        Dim docketsParam(1) As SqlParameter
                        For i = 0 To timesheet.dockets.Count - 1
                            Dim docket As TimeSheetDocket = timesheet.dockets(i)


                            docketsParam(0) = New SqlParameter("@DocketId", SqlDbType.BigInt)
                            docketsParam(0).Direction = ParameterDirection.Input
                            docketsParam(0).Value = docket.docketID
                            docketsParam(1) = New SqlParameter("@TimeSheetDetailID", SqlDbType.BigInt)
                            docketsParam(1).Direction = ParameterDirection.Input
                            docketsParam(1).Value = timesheetDetailID
                            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SubmitTimeSheetDetailDockets", docketsParam)

                        Next
                    End If

                    ' Activities are written one at a time because each call returns the id that
                    ' its allowances must reference.
                    If Not timesheet.activities Is Nothing Then
                        Dim activitiesParam(6) As SqlParameter
                        For i = 0 To timesheet.activities.Count - 1
                            Dim activity As TimeSheetActivity = timesheet.activities(i)

                            ' Unlike the header times, unreadable activity times do not fail the
                            ' submission; they are stored as NULL below.
                            Dim activityStart = parseTime(activity.start, CDate(timesheetDate))
                            Dim activityFinish = parseTime(activity.finish, CDate(timesheetDate))

                            activitiesParam(0) = New SqlParameter("@siteID", SqlDbType.BigInt)
                            activitiesParam(0).Direction = ParameterDirection.Input
                            activitiesParam(0).Value = activity.siteID


                            activitiesParam(1) = New SqlParameter("@TimeSheetDetailID", SqlDbType.BigInt)
                            activitiesParam(1).Direction = ParameterDirection.Input
                            activitiesParam(1).Value = timesheetDetailID


                            activitiesParam(2) = New SqlParameter("@costCode", SqlDbType.BigInt)
                            activitiesParam(2).Direction = ParameterDirection.Input
                            activitiesParam(2).Value = activity.costCode

                            activitiesParam(3) = New SqlParameter("@start", SqlDbType.DateTime)
                            activitiesParam(3).Direction = ParameterDirection.Input
                            If Not activityStart Is Nothing Then
                                activitiesParam(3).Value = activityStart
                            Else
                                activitiesParam(3).Value = DBNull.Value
                            End If

                            activitiesParam(4) = New SqlParameter("@finish", SqlDbType.DateTime)
                            activitiesParam(4).Direction = ParameterDirection.Input
                            If Not activityFinish Is Nothing Then
                                activitiesParam(4).Value = activityFinish
                            Else
                                activitiesParam(4).Value = DBNull.Value
                            End If


                            activitiesParam(5) = New SqlParameter("@notes", SqlDbType.NVarChar, 255)
                            activitiesParam(5).Direction = ParameterDirection.Input
                            ' The notes value is passed as it arrived, with no empty-string
                            ' default like the one used for the header notes.
                            activitiesParam(5).Value = activity.notes


                            activitiesParam(6) = New SqlParameter("@activityCode", SqlDbType.VarChar, 125)
                            activitiesParam(6).Direction = ParameterDirection.Input
                            ' A missing activity code is sent as an empty string.
                            activitiesParam(6).Value = If(activity.activityCode, "")

                            ' The first row of the first table must carry an "id" column; it
                            ' becomes the parent key for this activity's allowances.
                            Dim dsActivity = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "SubmitTimeSheetDetailActivities", activitiesParam)
                            Dim activitiesID As Long = dsActivity.Tables(0).Rows(0)("id")

                            ' Allowances are nested under their activity, so they are written
                            ' inside the activity loop, after that activity's id is known.
                            If Not activity.allowances Is Nothing Then
                                Dim allowancesParam(1) As SqlParameter
                                For j = 0 To activity.allowances.Count - 1
                                    Dim allowance As TimeSheetActivityAllowance = activity.allowances(j)


                                    allowancesParam(0) = New SqlParameter("@TimeSheetDetailActivitiesID", SqlDbType.BigInt)
                                    allowancesParam(0).Direction = ParameterDirection.Input
                                    allowancesParam(0).Value = activitiesID


                                    allowancesParam(1) = New SqlParameter("@allowanceID", SqlDbType.BigInt)
                                    allowancesParam(1).Direction = ParameterDirection.Input
                                    allowancesParam(1).Value = allowance.allowanceID

                                    SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SubmitTimeSheetDetailActivityAllowances", allowancesParam)

                                Next
                            End If
                        Next
                    End If

                    ' One SubmitTimeSheetQuestionsResponses call per answered question, each tied
                    ' to the same detail ID.
                    If Not timesheet.TimesheetQuestionsResponse Is Nothing Then
                        Dim TimesheetQuestionsResponseParam(3) As SqlParameter
                        For i = 0 To timesheet.TimesheetQuestionsResponse.Count - 1
                            Dim timesheetQuestionResponse As TimesheetQuestionResponse = timesheet.TimesheetQuestionsResponse(i)

                            TimesheetQuestionsResponseParam(0) = New SqlParameter("@TimesheetDetailID", SqlDbType.Int)
                            TimesheetQuestionsResponseParam(0).Direction = ParameterDirection.Input
                            TimesheetQuestionsResponseParam(0).Value = timesheetDetailID

                            TimesheetQuestionsResponseParam(1) = New SqlParameter("@TimesheetQuestionID", SqlDbType.Int)
                            TimesheetQuestionsResponseParam(1).Direction = ParameterDirection.Input
                            TimesheetQuestionsResponseParam(1).Value = timesheetQuestionResponse.TimesheetQuestionID

                            TimesheetQuestionsResponseParam(2) = New SqlParameter("@Answer", SqlDbType.VarChar, 5)
                            TimesheetQuestionsResponseParam(2).Direction = ParameterDirection.Input
                            ' An empty or missing answer is stored as NULL.
                            If (Not String.IsNullOrEmpty(timesheetQuestionResponse.Answer)) Then
                                TimesheetQuestionsResponseParam(2).Value = timesheetQuestionResponse.Answer
                            Else
                                TimesheetQuestionsResponseParam(2).Value = DBNull.Value
                            End If

                            TimesheetQuestionsResponseParam(3) = New SqlParameter("@Response", SqlDbType.NVarChar, 200)
                            TimesheetQuestionsResponseParam(3).Direction = ParameterDirection.Input
                            ' Responses are cut to the 200 characters the parameter allows: a
                            ' 250-character response is stored as its first 200, an empty or
                            ' missing one as NULL.
                            If (Not String.IsNullOrEmpty(timesheetQuestionResponse.Response) AndAlso timesheetQuestionResponse.Response.Length <= 200) Then
                                TimesheetQuestionsResponseParam(3).Value = timesheetQuestionResponse.Response
                            ElseIf (Not String.IsNullOrEmpty(timesheetQuestionResponse.Response) AndAlso timesheetQuestionResponse.Response.Length > 200) Then
                                TimesheetQuestionsResponseParam(3).Value = Left(timesheetQuestionResponse.Response, 200)
                            Else
                                TimesheetQuestionsResponseParam(3).Value = DBNull.Value
                            End If

                            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SubmitTimeSheetQuestionsResponses", TimesheetQuestionsResponseParam)

                        Next
                    End If

                    ' GPS points are stored one call each; the order follows the incoming list.
                    If Not timesheet.gpsTracking Is Nothing Then
                        Dim GPSTrackingParam(3) As SqlParameter
                        For i = 0 To timesheet.gpsTracking.Count - 1
                            Dim gpsTracking As timesheetGPS = timesheet.gpsTracking(i)

                            GPSTrackingParam(0) = New SqlParameter("@TimesheetDetailID", SqlDbType.Int)
                            GPSTrackingParam(0).Direction = ParameterDirection.Input
                            GPSTrackingParam(0).Value = timesheetDetailID

                            GPSTrackingParam(1) = New SqlParameter("@latitude", SqlDbType.Float)
                            GPSTrackingParam(1).Direction = ParameterDirection.Input
                            GPSTrackingParam(1).Value = gpsTracking.latitude

                            GPSTrackingParam(2) = New SqlParameter("@longitude", SqlDbType.Float)
                            GPSTrackingParam(2).Direction = ParameterDirection.Input
                            GPSTrackingParam(2).Value = gpsTracking.longitude

                            GPSTrackingParam(3) = New SqlParameter("@timestamp", SqlDbType.DateTime)
                            GPSTrackingParam(3).Direction = ParameterDirection.Input
                            ' A timestamp that cannot be read is stored as NULL rather than
                            ' failing the submission.
                            GPSTrackingParam(3).Value = convert8601(gpsTracking.timestamp)

                            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "SubmitTimeSheetDetailGPS", GPSTrackingParam)
                        Next
                    End If
                    ' Complete is reached only after every child list has been written, so the
                    ' commit covers the header and all of its rows together.
                    scope.Complete()
                    Return True
                End If
            Catch ex As Exception
                ' The exception is logged and swallowed; the caller sees only the False returned
                ' below.
                LogError.Write(ex)
            Finally
                ' Disposing a completed scope commits; disposing one that was never completed
                ' rolls back.
                scope.Dispose()
            End Try
            ' Reached on any exception or when the JSON deserialized to Nothing.
            Return False
        End Function
        ''' <summary>
        ''' Returns the questions dataset only when its first table has at least one row; no table,
        ''' no rows or an exception all give Nothing, so callers need check only for Nothing.
        ''' </summary>
        Public Shared Function GetTimesheetQuestions(ByVal supplierContactID As Integer) As DataSet
            Dim gpsParams(0) As SqlParameter

            gpsParams(0) = New SqlParameter("@supplierContactID", SqlDbType.BigInt)
            gpsParams(0).Direction = ParameterDirection.Input
            gpsParams(0).Value = supplierContactID


            Try
                Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "web_GetTimesheetQuestions", gpsParams)
                ' These checks keep callers from indexing into an empty result.
                If ds Is Nothing Then
                    Return Nothing
                End If
                If ds.Tables.Count < 1 Then
                    Return Nothing
                End If
                If ds.Tables(0).Rows.Count < 1 Then
                    Return Nothing
                End If
                Return ds
            Catch ex As Exception
                LogError.Write(ex)
            End Try
            ' Reached only after an exception, which has been logged.
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the booking ID on success, -1 when an exception was logged, and 0 when the JSON
        ''' deserialized to Nothing; an equipment prestart with a booking ID of 0 also returns 0.
        ''' This method opens no transaction of its own, so rows saved before a failure stay in
        ''' place.
        ''' </summary>
        Public Shared Function SubmitPreStart(ByVal JSONString As String) As Integer
            Try
                ' The shared settings are loaded once, on the first call that finds them empty,
                ' before any prestart work runs.
                If GlobalApp.Settings Is Nothing Then
                    GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting
                End If

                ' Malformed JSON throws and ends in the Catch, which returns -1.
                Dim jobObject As PrestartHeader = JsonConvert.DeserializeObject(Of PrestartHeader)(JSONString)
                If Not jobObject Is Nothing Then

                    ' Nineteen parameters, one per save_webPreStartResponse argument; unlike
                    ' SubmitTimesheet, the start and finish times are passed on as the raw
                    ' strings.
                    Dim webTimesheetParams(18) As SqlParameter

                    webTimesheetParams(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
                    webTimesheetParams(0).Direction = ParameterDirection.Input
                    webTimesheetParams(0).Value = jobObject.supplierContactID

                    webTimesheetParams(1) = New SqlParameter("@BookingID", SqlDbType.BigInt)
                    webTimesheetParams(1).Direction = ParameterDirection.Input
                    webTimesheetParams(1).Value = jobObject.bookingID

                    webTimesheetParams(2) = New SqlParameter("@Signature", SqlDbType.NVarChar)
                    webTimesheetParams(2).Direction = ParameterDirection.Input
                    If Not jobObject.signature Is Nothing AndAlso jobObject.signature.Length > 0 Then
                        webTimesheetParams(2).Value = jobObject.signature
                    Else
                        webTimesheetParams(2).Value = DBNull.Value
                    End If
                    webTimesheetParams(3) = New SqlParameter("@StartTime", SqlDbType.VarChar)
                    webTimesheetParams(3).Direction = ParameterDirection.Input
                    webTimesheetParams(3).Value = jobObject.startTime

                    webTimesheetParams(4) = New SqlParameter("@FinishTime", SqlDbType.VarChar)
                    webTimesheetParams(4).Direction = ParameterDirection.Input
                    webTimesheetParams(4).Value = jobObject.finishTime

                    webTimesheetParams(5) = New SqlParameter("@MachineHours", SqlDbType.Int)
                    webTimesheetParams(5).Direction = ParameterDirection.Input
                    ' Machine hours must be numeric or they are sent as 0; CInt rounds a decimal
                    ' string, so "12.6" becomes 13, and a value too large for Integer throws and
                    ' makes the method return -1.
                    If Not String.IsNullOrEmpty(jobObject.machineHours) AndAlso IsNumeric(jobObject.machineHours) Then
                        webTimesheetParams(5).Value = CInt(jobObject.machineHours)
                    Else
                        webTimesheetParams(5).Value = 0
                    End If

                    webTimesheetParams(6) = New SqlParameter("@image1", SqlDbType.NVarChar)
                    webTimesheetParams(6).Direction = ParameterDirection.Input
                    If Not jobObject.image1 Is Nothing AndAlso jobObject.image1.Length > 0 Then
                        webTimesheetParams(6).Value = jobObject.image1
                    Else
                        webTimesheetParams(6).Value = DBNull.Value
                    End If
                    webTimesheetParams(7) = New SqlParameter("@image2", SqlDbType.NVarChar)
                    webTimesheetParams(7).Direction = ParameterDirection.Input
                    If Not jobObject.image2 Is Nothing AndAlso jobObject.image2.Length > 0 Then
                        webTimesheetParams(7).Value = jobObject.image2
                    Else
                        webTimesheetParams(7).Value = DBNull.Value
                    End If
                    webTimesheetParams(8) = New SqlParameter("@image3", SqlDbType.NVarChar)
                    webTimesheetParams(8).Direction = ParameterDirection.Input
                    If Not jobObject.image3 Is Nothing AndAlso jobObject.image3.Length > 0 Then
                        webTimesheetParams(8).Value = jobObject.image3
                    Else
                        webTimesheetParams(8).Value = DBNull.Value
                    End If
                    webTimesheetParams(9) = New SqlParameter("@supplierMachineID", SqlDbType.BigInt)
                    webTimesheetParams(9).Direction = ParameterDirection.Input
                    webTimesheetParams(9).Value = jobObject.supplierMachineID
                    webTimesheetParams(10) = New SqlParameter("@ResponseJSON", SqlDbType.NVarChar)
                    webTimesheetParams(10).Direction = ParameterDirection.Input
                    ' The complete incoming JSON is stored alongside the parsed columns.
                    webTimesheetParams(10).Value = JSONString
                    webTimesheetParams(11) = New SqlParameter("@secondmachineHours", SqlDbType.Int)
                    webTimesheetParams(11).Direction = ParameterDirection.Input
                    If Not String.IsNullOrEmpty(jobObject.secondmachineHours) AndAlso IsNumeric(jobObject.secondmachineHours) Then
                        webTimesheetParams(11).Value = CInt(jobObject.secondmachineHours)
                    Else
                        webTimesheetParams(11).Value = 0
                    End If

                    webTimesheetParams(12) = New SqlParameter("@prestartNotes", SqlDbType.VarChar)
                    webTimesheetParams(12).Direction = ParameterDirection.Input
                    webTimesheetParams(12).Value = jobObject.notes

                    webTimesheetParams(13) = New SqlParameter("@thirdmachineHours", SqlDbType.Int)
                    webTimesheetParams(13).Direction = ParameterDirection.Input
                    If Not String.IsNullOrEmpty(jobObject.thirdmachineHours) AndAlso IsNumeric(jobObject.thirdmachineHours) Then
                        webTimesheetParams(13).Value = CInt(jobObject.thirdmachineHours)
                    Else
                        webTimesheetParams(13).Value = 0
                    End If

                    webTimesheetParams(14) = New SqlParameter("@meterImage1", SqlDbType.NVarChar)
                    webTimesheetParams(14).Direction = ParameterDirection.Input
                    If Not jobObject.meterImage1 Is Nothing AndAlso jobObject.meterImage1.Length > 0 Then
                        webTimesheetParams(14).Value = jobObject.meterImage1
                    Else
                        webTimesheetParams(14).Value = DBNull.Value
                    End If

                    webTimesheetParams(15) = New SqlParameter("@meterImage2", SqlDbType.NVarChar)
                    webTimesheetParams(15).Direction = ParameterDirection.Input
                    If Not jobObject.meterImage2 Is Nothing AndAlso jobObject.meterImage2.Length > 0 Then
                        webTimesheetParams(15).Value = jobObject.meterImage2
                    Else
                        webTimesheetParams(15).Value = DBNull.Value
                    End If

                    webTimesheetParams(16) = New SqlParameter("@meterImage3", SqlDbType.NVarChar)
                    webTimesheetParams(16).Direction = ParameterDirection.Input
                    If Not jobObject.meterImage3 Is Nothing AndAlso jobObject.meterImage3.Length > 0 Then
                        webTimesheetParams(16).Value = jobObject.meterImage3
                    Else
                        webTimesheetParams(16).Value = DBNull.Value
                    End If

                    webTimesheetParams(17) = New SqlParameter("@siteContactName", SqlDbType.NVarChar)
                    webTimesheetParams(17).Direction = ParameterDirection.Input
                    If Not jobObject.siteContactName Is Nothing AndAlso jobObject.siteContactName.Length > 0 Then
                        webTimesheetParams(17).Value = jobObject.siteContactName
                    Else
                        webTimesheetParams(17).Value = DBNull.Value
                    End If

                    webTimesheetParams(18) = New SqlParameter("@siteContactSignature", SqlDbType.NVarChar)
                    webTimesheetParams(18).Direction = ParameterDirection.Input
                    If Not jobObject.siteContactSignature Is Nothing AndAlso jobObject.siteContactSignature.Length > 0 Then
                        webTimesheetParams(18).Value = jobObject.siteContactSignature
                    Else
                        webTimesheetParams(18).Value = DBNull.Value
                    End If
                    Dim ds As DataSet = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_webPreStartResponse", webTimesheetParams)

                    Dim webPreStartResponseId As Long = 0
                    ' The id is read from the last result table, so earlier result sets from the
                    ' procedure are skipped; when that table is empty the answers are linked to id
                    ' 0.
                    If ds.Tables(ds.Tables.Count - 1).Rows.Count > 0 Then
                        webPreStartResponseId = ds.Tables(ds.Tables.Count - 1).Rows(0)("id")
                    End If

                    ' Each answer is saved with the booking, contact and machine of the header
                    ' plus the saved response id.
                    If Not jobObject.answers Is Nothing Then
                        Dim TimesheetAnswerParam(7) As SqlParameter
                        For i = 0 To jobObject.answers.Count - 1
                            Dim preStartAnswer As PrestartAnswer = jobObject.answers(i)


                            TimesheetAnswerParam(0) = New SqlParameter("@JobID", SqlDbType.BigInt)
                            TimesheetAnswerParam(0).Direction = ParameterDirection.Input
                            TimesheetAnswerParam(0).Value = jobObject.bookingID

                            TimesheetAnswerParam(1) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
                            TimesheetAnswerParam(1).Direction = ParameterDirection.Input
                            TimesheetAnswerParam(1).Value = jobObject.supplierContactID

                            TimesheetAnswerParam(2) = New SqlParameter("@QuestionId", SqlDbType.BigInt)
                            TimesheetAnswerParam(2).Direction = ParameterDirection.Input
                            TimesheetAnswerParam(2).Value = preStartAnswer.questionID

                            TimesheetAnswerParam(3) = New SqlParameter("@Answer", SqlDbType.SmallInt)
                            TimesheetAnswerParam(3).Direction = ParameterDirection.Input
                            ' The response text becomes a code: "yes" or "1" gives 1, "no" or "2"
                            ' gives 2, any other text gives 3. A missing response throws on
                            ' ToLower, after the header has already been saved.
                            If (preStartAnswer.response.ToLower = "yes" Or preStartAnswer.response.ToLower = "1") Then
                                TimesheetAnswerParam(3).Value = 1
                            ElseIf (preStartAnswer.response.ToLower = "no" Or preStartAnswer.response.ToLower = "2") Then
                                TimesheetAnswerParam(3).Value = 2
                            Else
                                TimesheetAnswerParam(3).Value = 3
                            End If

                            TimesheetAnswerParam(4) = New SqlParameter("@Comment", SqlDbType.NVarChar)
                            TimesheetAnswerParam(4).Direction = ParameterDirection.Input
                            ' Missing comments and pictures are sent as empty strings rather than
                            ' NULL.
                            If Not preStartAnswer.message Is Nothing AndAlso preStartAnswer.message.Length > 0 Then
                                TimesheetAnswerParam(4).Value = preStartAnswer.message
                            Else
                                TimesheetAnswerParam(4).Value = String.Empty
                            End If
                            TimesheetAnswerParam(5) = New SqlParameter("@Pic", SqlDbType.NVarChar)
                            TimesheetAnswerParam(5).Direction = ParameterDirection.Input
                            ' A picture string of 20 characters or fewer is treated as no picture.
                            If Not preStartAnswer.image Is Nothing AndAlso preStartAnswer.image.Length > 20 Then
                                TimesheetAnswerParam(5).Value = preStartAnswer.image
                            Else
                                TimesheetAnswerParam(5).Value = String.Empty
                            End If
                            TimesheetAnswerParam(6) = New SqlParameter("@supplierMachineID", SqlDbType.BigInt)
                            TimesheetAnswerParam(6).Direction = ParameterDirection.Input
                            TimesheetAnswerParam(6).Value = jobObject.supplierMachineID

                            TimesheetAnswerParam(7) = New SqlParameter("@webPreStartResponseId", SqlDbType.BigInt)
                            TimesheetAnswerParam(7).Direction = ParameterDirection.Input
                            TimesheetAnswerParam(7).Value = webPreStartResponseId


                            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webPreStartAnswers", TimesheetAnswerParam)

                        Next
                    End If

                    ' A prestart tied to a booking notifies by booking ID; one without a booking
                    ' passes the whole header instead.
                    If jobObject.bookingID > 0 Then
                        createPreStartNotification(jobObject.bookingID)
                    Else
                        createPreStartNotification(jobObject)
                    End If

                    ' Only prestarts without a booking build an equipment prestart document; its
                    ' own errors are logged and never change the return value.
                    If jobObject.bookingID <= 0 Then
                        'equipment prestart
                        createEquipmentPrestart(jobObject)
                    End If

                    ' The booking ID is returned even when it is 0 or negative.
                    Return jobObject.bookingID

                End If
            Catch ex As Exception
                LogError.Write(String.Concat("SubmitPreStart ERROR :: ", ex.Message, vbCrLf, ex.StackTrace), ex)
                ' The -1 lets callers tell a failed save from the 0 of an empty payload.
                Return -1
            End Try
            ' Reached only when the JSON deserialized to Nothing.
            Return 0
        End Function
        ''' <summary>
        ''' Builds the equipment prestart document for a prestart without a booking, stopping with a
        ''' log entry when no template or machine configuration exists. Every failure is logged and
        ''' kept inside this method, so SubmitPreStart still returns normally.
        ''' </summary>
        Private Shared Sub createEquipmentPrestart(ByVal data As PrestartHeader)
            Try
                ' Reads the first SystemSetting row, with NULL mapped to an empty string; an empty
                ' table throws on Rows(0) and is logged by the Catch.
                Dim str As String = CType(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.Text, "select top 1 isnull(AttachmentLocation,'') as AttachmentLocation from SystemSetting", Nothing).Tables.Item(0).Rows.Item(0).Item("AttachmentLocation"), String)
                ' The template check is made with the header's booking ID, which is 0 or below on
                ' this path.
                If Not ProcessTemplateUtils.isHasPreStartTemplate(data.bookingID) Then
                    LogError.Write("createEquipmentPrestart ERROR :: Prestart Template Not Found")
                    Exit Sub
                End If

                ' CInt narrows the machine ID to Integer; a value beyond that range throws and is
                ' logged.
                Dim supplierMachineConfigData As SupplierMachineConfig = SupplierMachineConfigExtended.SelectSupplierMachineConfig_By_SupplierMachineID(CInt(data.supplierMachineID))
                If supplierMachineConfigData Is Nothing Then
                    LogError.Write(String.Concat("createEquipmentPrestart ERROR :: ", String.Format("Invalid SupplierMachineID {0}", data.supplierMachineID)))
                    Exit Sub
                End If

                ' The False argument is passed as given; when the returned path points to no file,
                ' only a log entry is written.
                Dim createdfilePath As String = PreStartTemplate.processPreStartTemplateWithoutBookingID(data, False)
                If Not File.Exists(createdfilePath) Then
                    LogError.Write(String.Concat("createEquipmentPrestart ERROR :: ", String.Format("File Not Found {0}", createdfilePath)))
                End If
            Catch ex As System.Exception
                LogError.Write(String.Concat("createEquipmentPrestart ERROR :: ", ex.Message, vbCrLf, ex.StackTrace), ex)
            End Try
        End Sub
#End Region

    End Class
End Namespace
