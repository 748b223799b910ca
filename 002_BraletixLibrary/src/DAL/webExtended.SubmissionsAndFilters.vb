' Writes web submissions to SQL Server through stored procedures, using SqlHelper with
' Utils.ConnectionString on every call. The docket helpers take text fields of a parsed crane
' payload and write one row per toll, linked asset or crew member. The questionnaire path must
' insert its header row first, because every answer row carries the Id that insert returns. The
' public entry points catch every exception, log it with LogError.Write and return -1, False or
' Nothing. Rows written before a failure stay in the database.
Imports Braletix.Library.DAL
Imports BLL = Braletix.Library.DAL
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Globalization
Imports System.Data.SqlClient
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.Extensions
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Namespace DAL
Partial Public Class webExtended
    ''' <summary>
    ''' Reads data.tolls as records split by "|", each with three comma-separated fields: TollID,
    ''' TollTime and Unit. For example "12,08:30,2|15,09:10,1" makes two save_webDocketToll calls.
    ''' Each row is its own call with no shared transaction. An exception ends the loop, but the
    ''' rows already sent stay saved, and the error is only logged.
    ''' </summary>
    Private Shared Sub saveWebDocketToll(data As BLL.ParseCraneJSONData, DocketID As Long)
        Try
            If Not String.IsNullOrEmpty(data.tolls) AndAlso data.tolls.Length > 0 Then
                For Each line As String In data.tolls.Split("|"c)
                    Dim dataArray() As String
                    Dim TollID As Integer = 0
                    Dim TollTime As String = ""
                    Dim Unit As Integer = 0
                    dataArray = line.Split(","c)
                    ' Records without exactly three fields are skipped without any message. So
                    ' "12,08:30" or "12,08:30,2,x" writes nothing.
                    If dataArray.Length = 3 Then
                        ' A TollID that fails to parse is left at 0, and the TollID > 0 check
                        ' below then drops the record. Unit is parsed as an Integer even though it
                        ' is sent as Float, so text such as "1.5" fails the parse and is stored as
                        ' 0.
                        Integer.TryParse(dataArray(0), TollID)
                        ' TollTime goes to the procedure as raw text, with no trimming or time
                        ' parsing.
                        TollTime = dataArray(1)
                        Integer.TryParse(dataArray(2), Unit)
                        If TollID > 0 Then
                            Dim params(3) As SqlParameter
                            params(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                            params(0).Direction = ParameterDirection.Input
                            params(0).Value = DocketID
                            params(1) = New SqlParameter("@TollID", SqlDbType.Int)
                            params(1).Direction = ParameterDirection.Input
                            params(1).Value = TollID
                            params(2) = New SqlParameter("@TollTime", SqlDbType.VarChar)
                            params(2).Direction = ParameterDirection.Input
                            params(2).Value = TollTime
                            params(3) = New SqlParameter("@Unit", SqlDbType.Float)
                            params(3).Direction = ParameterDirection.Input
                            params(3).Value = Unit
                            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketToll", params)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            LogError.Write("ParseCraneJSON ->save_webDocketToll ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Expects data.linkedAssets to be a JSON array of objects with "name", "start" and "finish".
    ''' Elements without "name" are skipped. Any element that is not an object fails the JObject
    ''' cast, which ends the loop through the catch.
    ''' </summary>
    Private Shared Sub saveWebDocketLinkedAsset(data As BLL.ParseCraneJSONData, DocketID As Long)
        Try
            If Not String.IsNullOrEmpty(data.linkedAssets) AndAlso data.linkedAssets.Length > 0 Then
                Dim myArray As JArray = JArray.Parse(data.linkedAssets)
                If myArray IsNot Nothing Then
                    Dim assetId As String = ""
                    Dim assetIdRep As String = ""
                    For Each Obj As JObject In myArray
                        If Obj("name") IsNot Nothing Then
                            Dim params(4) As SqlParameter
                            assetIdRep = ""
                            assetId = Obj("name").ToString()
                            ' The name is split at its first hyphen: "Crane - 45" gives AssetType
                            ' "Crane" and AssetId "45". A name with no hyphen keeps the whole text
                            ' as AssetType and sends an empty AssetId.
                            If assetId.IndexOf("-") >= 0 Then
                                ' The part after the hyphen must be taken before assetId is
                                ' shortened on the next line, because both steps read the original
                                ' name.
                                assetIdRep = assetId.Substring(assetId.IndexOf("-") + 1).Trim()
                                assetId = assetId.Substring(0, assetId.IndexOf("-")).Trim()
                            End If
                            params(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                            params(0).Direction = ParameterDirection.Input
                            params(0).Value = DocketID
                            params(1) = New SqlParameter("@AssetType", SqlDbType.NVarChar)
                            params(1).Direction = ParameterDirection.Input
                            params(1).Value = assetId
                            params(2) = New SqlParameter("@AssetId", SqlDbType.VarChar)
                            params(2).Direction = ParameterDirection.Input
                            params(2).Value = assetIdRep
                            params(3) = New SqlParameter("@startTime", SqlDbType.VarChar)
                            params(3).Direction = ParameterDirection.Input
                            ' A missing start or finish time is sent as an empty string, not
                            ' DBNull, so the procedure has to handle blank text.
                            If Obj("start") IsNot Nothing Then
                                params(3).Value = Obj("start").ToString()
                            Else
                                params(3).Value = String.Empty
                            End If
                            params(4) = New SqlParameter("@finishTime", SqlDbType.VarChar)
                            params(4).Direction = ParameterDirection.Input
                            If Obj("finish") IsNot Nothing Then
                                params(4).Value = Obj("finish").ToString()
                            Else
                                params(4).Value = String.Empty
                            End If
                            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketLinkedAssets", params)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            LogError.Write("ParseCraneJSON ->saveWebDocketLinkedAsset ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves each crew object in the data.crew JSON array through save_webDocketCrew. The name, the
    ''' times, the lunch duration and both depot times are taken from the same object. Entries
    ''' without "name" are skipped.
    ''' </summary>
    Private Shared Sub saveWebDocketCrew(data As BLL.ParseCraneJSONData, DocketID As Long)
        Try
            If Not String.IsNullOrEmpty(data.crew) AndAlso data.crew.Length > 0 Then

                Dim myArray As JArray = JArray.Parse(data.crew)
                Dim name As String = ""
                Dim workerType As String = ""
                If myArray IsNot Nothing Then
                    For Each Obj As JObject In myArray

                        If Obj("name") IsNot Nothing Then
                            workerType = ""
                            name = Obj("name").ToString()
                            ' A worker type in brackets is split off the name: "John Smith
                            ' (Operator)" gives Name "John Smith" and workerType "Operator".
                            ' Without a "(" the workerType stays empty for this entry.
                            If name.IndexOf("(") >= 0 Then

                                ' This takes everything after the first "(" and then removes every
                                ' bracket. So "A (B) (C)" yields "B C". It must run before name is
                                ' cut on the line below, since it reads the full original name.
                                workerType = name.Substring(name.IndexOf("(") + 1)
                                workerType = workerType.Replace("(", "").Replace(")", "").Trim
                                name = name.Substring(0, name.IndexOf("(")).Trim
                            End If
                            Dim params(7) As SqlParameter
                            params(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                            params(0).Direction = ParameterDirection.Input
                            params(0).Value = DocketID
                            params(1) = New SqlParameter("@Name", SqlDbType.NVarChar)
                            params(1).Direction = ParameterDirection.Input
                            params(1).Value = name
                            params(2) = New SqlParameter("@startTime", SqlDbType.VarChar)
                            params(2).Direction = ParameterDirection.Input
                            If Obj("start") IsNot Nothing Then
                                params(2).Value = Obj("start").ToString()
                            Else
                                params(2).Value = String.Empty
                            End If
                            params(3) = New SqlParameter("@finishTime", SqlDbType.VarChar)
                            params(3).Direction = ParameterDirection.Input
                            If Obj("finish") IsNot Nothing Then
                                params(3).Value = Obj("finish").ToString()
                            Else
                                params(3).Value = String.Empty
                            End If
                            params(4) = New SqlParameter("@lunch", SqlDbType.Decimal)
                            params(4).Direction = ParameterDirection.Input
                            ' Lunch arrives as "H:MM" and becomes decimal hours. "1:30" gives 1 +
                            ' 0.5 = 1.5, and "0:20" gives 0 + 0.33 (20/60 rounded to two places).
                            ' Text without exactly one colon, such as "45", stays 0. A missing or
                            ' empty value also sends 0.
                            If Obj("lunch") IsNot Nothing AndAlso Obj("lunch").ToString().Length > 0 Then
                                Dim decimalLapsed As Decimal
                                decimalLapsed = 0.0

                                Dim timeParts() As String = Obj("lunch").ToString().Split(":"c)
                                If timeParts.Length = 2 Then
                                    Dim Hours As Integer = 0
                                    Integer.TryParse(timeParts(0), Hours)
                                    Dim Minutes As Integer = 0
                                    Integer.TryParse(timeParts(1), Minutes)
                                    ' "/" is floating-point division in VB, so minutes keep their
                                    ' fraction before rounding. Integer division would turn 30/60
                                    ' into 0.
                                    decimalLapsed = Hours + Math.Round(Minutes / 60, 2, MidpointRounding.AwayFromZero)
                                End If

                                params(4).Value = decimalLapsed
                            Else
                                params(4).Value = 0
                            End If
                            params(5) = New SqlParameter("@workerType", SqlDbType.NVarChar)
                            params(5).Direction = ParameterDirection.Input
                            params(5).Value = workerType
                            params(6) = New SqlParameter("@leaveDepot", SqlDbType.VarChar)
                            params(6).Direction = ParameterDirection.Input
                            If Obj("leaveDepot") IsNot Nothing Then
                                params(6).Value = Obj("leaveDepot").ToString()
                            Else
                                params(6).Value = String.Empty
                            End If
                            params(7) = New SqlParameter("@depotReturn", SqlDbType.VarChar)
                            params(7).Direction = ParameterDirection.Input
                            ' The JSON key is "returnDepot", but the procedure parameter is
                            ' @depotReturn. Renaming either side breaks the mapping.
                            If Obj("returnDepot") IsNot Nothing Then
                                params(7).Value = Obj("returnDepot").ToString()
                            Else
                                params(7).Value = String.Empty
                            End If
                            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketCrew", params)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            LogError.Write("ParseCraneJSON ->saveWebDocketCrew ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Forwards to the two-argument createDocket overload with 1 as its second argument. Any
    ''' exception it raises is logged here rather than passed to the caller.
    ''' </summary>
    Private Shared Sub createDocket(data As BLL.ParseCraneJSONData, WebDocketID As Long)
        Try

            createDocket(WebDocketID, 1)
        Catch ex As Exception
            LogError.Write("ParseCraneJSON ->createDocket ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when ExecuteNonQuery reports exactly 0 affected rows. Any other count
    ''' gives False, and so does an exception. The Long id is sent in an Int parameter, so it has to
    ''' fit that range.
    ''' </summary>
    Public Shared Function RemoteArchiveBoardFilter(filterId As Long) As Boolean
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@FilterId", SqlDbType.Int)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = filterId
            Dim result As Object = SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Remote_VisualisationBoardFilters_Archive", params)
            Return result = 0
        Catch ex As Exception
            LogError.Write(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the query fails, so callers must check for Nothing before reading
    ''' tables.
    ''' </summary>
    Public Shared Function RemoteGetFilters() As DataSet
        Try
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "Remote_VisualisationBoardFilters")
        Catch ex As Exception
            LogError.Write(ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function RemoteCreateVisualisationBoardFilter(machineTypes As String, supplierTypes As String, suppliers As String, filterName As String, isAsset As Boolean, isDay As Boolean, addedBy As Integer) As Boolean
        Try
            Dim params(7) As SqlParameter
            params(0) = New SqlParameter("@MachineTypes", SqlDbType.NVarChar, -1)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = If(Not String.IsNullOrEmpty(machineTypes), machineTypes, DBNull.Value)

            params(1) = New SqlParameter("@SupplierTypes", SqlDbType.NVarChar, -1)
            params(1).Direction = ParameterDirection.Input
            params(1).Value = If(Not String.IsNullOrEmpty(supplierTypes), supplierTypes, DBNull.Value)

            params(2) = New SqlParameter("@Suppliers", SqlDbType.NVarChar, -1)
            params(2).Direction = ParameterDirection.Input
            params(2).Value = If(Not String.IsNullOrEmpty(suppliers), suppliers, DBNull.Value)

            params(3) = New SqlParameter("@FilterName", SqlDbType.NVarChar, 255)
            params(3).Direction = ParameterDirection.Input
            params(3).Value = filterName

            params(4) = New SqlParameter("@IsAsset", SqlDbType.Bit)
            params(4).Direction = ParameterDirection.Input
            params(4).Value = isAsset

            params(5) = New SqlParameter("@IsDay", SqlDbType.Bit)
            params(5).Direction = ParameterDirection.Input
            params(5).Value = isDay

            params(6) = New SqlParameter("@AddedBy", SqlDbType.Int)
            params(6).Direction = ParameterDirection.Input
            params(6).Value = addedBy

            params(7) = New SqlParameter("@FilterId", SqlDbType.BigInt)
            params(7).Direction = ParameterDirection.Output

            Dim result As Object = SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "Remote_VisualisationBoardFilters_Create", params)
            Return result = 0
        Catch ex As Exception
            LogError.Write(ex)
        End Try

        ' Reached only after an exception has been logged, because the Try block always returns
        ' first.
        Return False
    End Function


    ''' <summary>
    ''' Passes the whole JSON string to the procedure without parsing it here, so all validation
    ''' happens in the database. Returns 0 on success and -1 when the call throws.
    ''' </summary>
    Public Shared Function JobFormSubmission(JSONString As String) As Integer

        Try

            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@json", SqlDbType.NVarChar)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = JSONString

            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_web_SubmitJobFormSubmission", params)

        Catch ex As Exception
            LogError.Write("JobFormSubmission ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
            Return -1
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Parses the questionnaire JSON, stores the header row and then one answer row for each entry
    ''' under "forms". Returns 0 on success and -1 on any exception. A failure partway through
    ''' leaves the header and earlier answers saved.
    ''' </summary>
    Public Shared Function SubmitQuestionnaire(JSONString As String) As Integer
        Try
            ' Loads the system settings once when they are not yet set, so later callers reuse the
            ' shared value.
            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            End If

            ' Invalid JSON, or JSON that is not an object, throws here and ends in the catch with
            ' -1, before anything is written.
            Dim obj As JObject = Newtonsoft.Json.Linq.JObject.Parse(JSONString)
            If obj Is Nothing Then Return 0

            ' The header must be written first, because its returned Id is the @SubmissionId of
            ' every answer below.
            Dim submissonID As Long = save_webQuestionnaireSubmission(JSONString, obj)

            ' This indexer lookup is case-sensitive, unlike the helper functions. A key spelled
            ' "Forms" is not found, and the submission is saved with no answers.
            Dim forms As Object = obj("forms")
            If forms IsNot Nothing Then
                ' Each entry is cast to JObject, so a non-object entry in "forms" throws and stops
                ' the remaining answers.
                For Each form As Object In forms
                    Dim params(4) As SqlParameter
                    params(0) = New SqlParameter("@SubmissionId", SqlDbType.BigInt)
                    params(0).Direction = ParameterDirection.Input
                    params(0).Value = submissonID

                    params(1) = New SqlParameter("@QuestionId", SqlDbType.Int)
                    params(1).Direction = ParameterDirection.Input
                    ' The id is passed as text into an Int parameter, so it has to be numeric
                    ' text. A missing id becomes "", which cannot convert, and the answer save
                    ' fails.
                    params(1).Value = GetStringIgnoreCase(DirectCast(form, JObject), "id")

                    params(2) = New SqlParameter("@question", SqlDbType.NVarChar)
                    params(2).Direction = ParameterDirection.Input
                    params(2).Value = GetStringIgnoreCase(DirectCast(form, JObject), "question")

                    params(3) = New SqlParameter("@datatype", SqlDbType.VarChar)
                    params(3).Direction = ParameterDirection.Input
                    params(3).Value = GetStringIgnoreCase(DirectCast(form, JObject), "datatype")

                    params(4) = New SqlParameter("@Value", SqlDbType.NVarChar)
                    params(4).Direction = ParameterDirection.Input
                    ' Uses the array-aware reader, so multi-choice answers such as ["Yes","No"]
                    ' are stored as the single string "[Yes, No]".
                    params(4).Value = GetValueIgnoreCase(DirectCast(form, JObject), "Value")

                    SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webQuestionnaireSubmissionAnswer", params)

                Next
            End If
        Catch ex As Exception
            LogError.Write("SubmitQuestionnaire ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
            Return -1
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Finds the first property whose name matches without regard to case: "bookingid" matches
    ''' "BookingId". Returns "" when no property matches.
    ''' </summary>
    Private Shared Function GetStringIgnoreCase(token As JObject, name As String) As String
        Dim value = token.Children(Of JProperty)().FirstOrDefault(Function(p) p.Name.Equals(name, StringComparison.OrdinalIgnoreCase))?.Value?.ToString()
        Return If(value, "")
    End Function

    ''' <summary>
    ''' Like GetStringIgnoreCase, but an array value is flattened. Each element's ToString is joined
    ''' with ", " inside brackets, so [1,2,3] becomes "[1, 2, 3]". Any other value returns its plain
    ''' ToString, and a missing property returns "".
    ''' </summary>
    Private Shared Function GetValueIgnoreCase(token As JObject, name As String) As String
        Dim value As Object = token.Children(Of JProperty)().FirstOrDefault(Function(p) p.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
        If value Is Nothing OrElse value.Value Is Nothing Then
            Return ""
        End If
        Dim valueArray As Object = TryCast(value.Value, JArray)
        If valueArray IsNot Nothing Then
            ' decompose array
            Dim x As New List(Of String)
            For Each val As JToken In valueArray
                x.Add(val.ToString())
            Next
            Return "[" & String.Join(", ", x) & "]"
        End If
        Return value.Value.ToString()
    End Function


    ''' <summary>
    ''' Inserts the header row and returns the "Id" column from the first row of the first result
    ''' table. The procedure must therefore select that column, or the indexing throws. It has no
    ''' catch of its own, so failures go to SubmitQuestionnaire's handler.
    ''' </summary>
    Private Shared Function save_webQuestionnaireSubmission(JSONString As String, obj As Newtonsoft.Json.Linq.JObject) As Long
        Dim params(4) As SqlParameter
        params(0) = New SqlParameter("@BookingId", SqlDbType.Int)
        params(0).Direction = ParameterDirection.Input
        ' BookingId, FormId and SupplierContactId are read as strings and sent to Int parameters,
        ' so each has to be numeric text.
        params(0).Value = GetStringIgnoreCase(obj, "BookingId")

        params(1) = New SqlParameter("@FormId", SqlDbType.Int)
        params(1).Direction = ParameterDirection.Input
        params(1).Value = GetStringIgnoreCase(obj, "FormId")

        params(2) = New SqlParameter("@SupplierContactId", SqlDbType.Int)
        params(2).Direction = ParameterDirection.Input
        params(2).Value = GetStringIgnoreCase(obj, "SupplierContactId")

        params(3) = New SqlParameter("@SubmittedAt", SqlDbType.DateTime)
        params(3).Direction = ParameterDirection.Input
        ' DateTime.Parse uses the current culture. A missing SubmittedAt becomes "", which cannot
        ' be parsed and aborts the submission before any answer is written.
        params(3).Value = DateTime.Parse(GetStringIgnoreCase(obj, "SubmittedAt"))

        params(4) = New SqlParameter("@RawPayloadJson", SqlDbType.NVarChar)
        params(4).Direction = ParameterDirection.Input
        params(4).Value = JSONString

        Return CLng(SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_webQuestionnaireSubmission", params).Tables(0).Rows(0)("Id"))
    End Function

    ''' <summary>
    ''' Returns 1 when the acceptance is saved. It returns 0 when deserialization yields Nothing,
    ''' for example for the JSON literal null, and -1 on any exception.
    ''' </summary>
    Public Shared Function SubmitTermsAndConditions(JSONString As String) As Integer
        Try
            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            End If

            ' The literal "T" between date and time must appear in the input, because ParseExact
            ' accepts only this exact layout.
            Const sDateFormat As String = "yyyy-MM-ddTHH:mm:ss"
            Dim data = Newtonsoft.Json.JsonConvert.DeserializeObject(Of TermsAndConditions)(JSONString)
            If data IsNot Nothing Then
                Dim submissionDate As String = data.SubmissionDate
                ' Values longer than 19 characters keep only the seconds-precision part, so a
                ' trailing fraction or offset such as ".123Z" is dropped before the exact parse. A
                ' null SubmissionDate throws on .Length and returns -1.
                If submissionDate.Length > 19 Then
                    submissionDate = submissionDate.Substring(0, 19)
                End If
                ' An input shorter than 19 characters, or laid out differently, makes ParseExact
                ' throw, so nothing is saved.
                Dim dt As Date = Date.ParseExact(submissionDate, sDateFormat, System.Globalization.CultureInfo.InvariantCulture)

                Dim params(1) As SqlParameter
                params(0) = New SqlParameter("@SupplierContactID", SqlDbType.BigInt)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = data.SupplierContactID

                params(1) = New SqlParameter("@SubmissionDate", SqlDbType.DateTime)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = dt

                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_SubmitTermsAndConditions", params)
                Return 1
            End If
        Catch ex As Exception
            LogError.Write("SubmitTermsAndConditions ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
            Return -1
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Saves a signature for a file attachment and returns the new row Id. It returns 0 when the
    ''' JSON deserializes to Nothing, and -1 on any exception.
    ''' </summary>
    Public Shared Function SubmitSignedDocument(JSONString As String) As Integer
        Try
            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            End If

            ' The date must match exactly, with a space between date and time and exactly six
            ' fraction digits. Unlike the terms path, nothing is trimmed before parsing.
            Const sDateFormat As String = "yyyy-MM-dd HH:mm:ss.ffffff"
            Dim data = Newtonsoft.Json.JsonConvert.DeserializeObject(Of webSignedDocument)(JSONString)
            If data IsNot Nothing Then
                Dim dt As Date = Date.ParseExact(data.submissionDate, sDateFormat, System.Globalization.CultureInfo.InvariantCulture)
                Dim params(4) As SqlParameter

                params(0) = New SqlParameter("@FileAttachmentID", SqlDbType.Int)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = data.FileAttachmentID

                params(1) = New SqlParameter("@SigneeName", SqlDbType.VarChar)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = data.signeeName

                params(2) = New SqlParameter("@Signature", SqlDbType.NVarChar)
                params(2).Direction = ParameterDirection.Input
                params(2).Value = data.signature

                params(3) = New SqlParameter("@SubmissionDate", SqlDbType.DateTime)
                params(3).Direction = ParameterDirection.Input
                params(3).Value = dt

                params(4) = New SqlParameter("@signeeRole", SqlDbType.NVarChar)
                params(4).Direction = ParameterDirection.Input
                params(4).Value = data.signeeRole

                Dim result = SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, "save_webSignedDocument", params)
                ' The procedure must return the new Id in the first row of its first table, or
                ' this line throws.
                Dim newID As Integer = CInt(result.Tables(0).Rows(0)("Id"))
                ' Runs only after the row is stored. If it throws, the signature row stays saved
                ' but the caller receives -1 instead of the new Id.
                webSignedDocument_AppendPDF(data.FileAttachmentID)

                Return newID
            End If
        Catch ex As Exception
            LogError.Write("SubmitSignedDocument ERROR :: " & ex.Message & vbNewLine & ex.StackTrace, ex)
            Return -1
        End Try

        Return 0
    End Function

End Class
End Namespace
