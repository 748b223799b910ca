Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Newtonsoft.Json
Imports Braletix.Library.Errors

Namespace DAL
    ''' <summary>
    ''' The members that the data service (004) calls and that no other part of webExtended holds:
    ''' one stored procedure each, named as the neighbouring parts name theirs, plus the job and
    ''' cartage docket parsers built on the docket helpers of webExtended.vb.
    ''' </summary>
    Partial Public Class webExtended

#Region "Dockets"
        ''' <summary>
        ''' Job docket from the mobile app. Returns the docket ID, -1 when the JSON yields Nothing
        ''' and -2 on an error, as ParseCraneJSON does.
        ''' </summary>
        Public Shared Function ParseJobJSON(ByVal JSONString As String) As Integer
            ' Any deserialisation or save failure below lands in the Catch, so callers only ever
            ' see a docket ID, -1 or -2, never an exception.
            Try
                ' JsonConvert gives Nothing for an empty or "null" payload, which is the -1 case;
                ' malformed JSON throws instead and becomes -2.
                Dim data As ParseJobJSONData = JsonConvert.DeserializeObject(Of ParseJobJSONData)(JSONString)
                If data Is Nothing Then Return -1

                ' Job dockets have no separate unload party, so the unload signature, load
                ' signature, unload contact name and unload contact email go in as "". The single
                ' contact name and email fill the main contact fields. Unlike the truck parser,
                ' this one passes the depot times through.
                Dim WebDocketID As Long = saveBookingWebDocket(data.bookingId, data.supplierContactID, data.machineID, data.started, data.finished, data.lunch, data.travelTime,
                                                               data.ponumber, data.workdescription, data.contactname, data.contactemail, data.imagedata, data.gpslat, data.gpslong,
                                                               "", "", data.depotReturn, data.leaveDepot, data.jobNotes, data.jobNumber, data.workArea, "", "")
                ' A zero ID means no docket row was found or created, so the dump sites and the
                ' docket document are written only once a real docket ID exists to hang them on.
                If WebDocketID > 0 Then
                    ' saveWebDocketDumpsite takes a LinkedJobJSONData, so the job's dump site list
                    ' is wrapped in one rather than passing the job payload itself.
                    saveWebDocketDumpsite(New LinkedJobJSONData With {.dumpSiteList = data.dumpSiteList}, WebDocketID)
                    ' The document is built last, after the dump sites are saved, so it can draw
                    ' on everything already stored against the docket.
                    createDocket(WebDocketID, 1)
                End If
                Return WebDocketID
            Catch ex As Exception
                ' The message and stack trace are written together so the log keeps the failing
                ' step even though the caller only receives -2.
                LogError.Write("ParseJobJSON ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
                Return -2
            End Try
        End Function

        ''' <summary>
        ''' Cartage (truck) docket from the mobile app, with its loads, tolls, breaks and photos.
        ''' Returns the docket ID, -1 when the JSON yields Nothing and -2 on an error.
        ''' </summary>
        Public Shared Function ParseTruckJSON(ByVal JSONString As String) As Integer
            ' Same contract as the job parser: every failure, including a missing job ID, is
            ' logged and returned as -2.
            Try
                Dim data As ParseTruckJSONData = JsonConvert.DeserializeObject(Of ParseTruckJSONData)(JSONString)
                If data Is Nothing Then Return -1

                ' The truck payload carries IDs and GPS as strings. TryParse leaves 0 when a value
                ' is missing or not numeric, e.g. jobID "abc" gives BookingID 0. That zero then
                ' makes saveBookingWebDocket throw, so the call returns -2.
                Dim BookingID, SupplierContactID, MachineID As Long
                Long.TryParse(data.jobID, BookingID)
                Long.TryParse(data.supplierContactID, SupplierContactID)
                Long.TryParse(data.machineID, MachineID)
                ' An unparsable latitude or longitude is stored as 0 rather than failing the
                ' docket.
                Dim GpsLat, GpsLong As Double
                Double.TryParse(data.gpslat, GpsLat)
                Double.TryParse(data.gpslong, GpsLong)

                ' Cartage dockets map the load contact to the main contact fields and add the
                ' unload contact and both signatures. The depot return and leave-depot times are
                ' not part of this payload, so they go in as "".
                Dim WebDocketID As Long = saveBookingWebDocket(BookingID, SupplierContactID, MachineID, data.started, data.finished, data.lunch, data.travelTime,
                                                               data.ponumber, data.workdescription, data.loadcontactname, data.loadcontactemail, data.imagedata, GpsLat, GpsLong,
                                                               data.unloadSignature, data.loadcontactsignature, "", "", data.jobNotes, data.jobNumber, data.workArea, data.unloadcontactname, data.unloadcontactemail)
                ' The child records are saved only once a docket ID exists, because each one is
                ' keyed on WebDocketID.
                If WebDocketID > 0 Then
                    ' Loads, tolls, breaks and photos are written before createDocket, so the
                    ' generated docket can include them.
                    saveWebDocketDumpSiteLoads(data, WebDocketID)
                    saveWebDocketToll(data, WebDocketID)
                    saveWebDocketBreak(data, WebDocketID)
                    saveWebDocketCartagePhotos(data, WebDocketID)
                    ' This createDocket overload receives the whole truck payload, not just an ID
                    ' and a number as in the job parser.
                    createDocket(data, WebDocketID)
                End If
                Return WebDocketID
            Catch ex As Exception
                LogError.Write("ParseTruckJSON ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
                Return -2
            End Try
        End Function

        ''' <summary>
        ''' Inserts the booking's web docket, or updates the one it already has, as the crane and
        ''' linked-job parsers do, and returns the docket ID.
        ''' </summary>
        Private Shared Function saveBookingWebDocket(ByVal BookingID As Long, ByVal SupplierContactID As Long, ByVal MachineID As Long, ByVal Started As String, ByVal Finished As String,
                                                     ByVal Lunch As String, ByVal TravelTime As String, ByVal PONumber As String, ByVal WorkDescription As String,
                                                     ByVal ContactName As String, ByVal ContactEmail As String, ByVal Signature As String, ByVal GpsLat As Double, ByVal GpsLong As Double,
                                                     ByVal UnloadSignature As String, ByVal LoadSignature As String, ByVal DepotReturn As String, ByVal LeaveDepot As String,
                                                     ByVal JobNotes As String, ByVal JobNumber As String, ByVal WorkArea As String,
                                                     ByVal UnloadContactName As String, ByVal UnloadContactEmail As String) As Long
            ' A booking ID of 0 cannot be matched to a booking, so it throws here. Both parsers
            ' catch this and turn it into -2.
            If BookingID = 0 Then
                Throw New Exception("JobID is required")
            End If

            ' Declared as Integer but returned as Long. The CInt conversions below throw an
            ' OverflowException for IDs above Int32.MaxValue.
            Dim DocketID As Integer = 0
            ' There is at most one docket per booking from this path. A second submission for the
            ' same booking rewrites the first docket instead of adding another.
            Dim existingDocket As webDocket = webDocket.SelectwebDocketByBookingID(CInt(BookingID))
            If existingDocket IsNot Nothing Then
                DocketID = existingDocket.DocketID
                ' An update keeps the docket's original DateAdded and DateSubmitted and stamps the
                ' current time in the next date slot. Null strings are turned into "" here. The
                ' update argument list does not include the unload contact name or email, so those
                ' are set only on insert.
                webDocket.UpdatewebDocket(DocketID, CInt(SupplierContactID), CInt(BookingID), CInt(MachineID), If(Started, ""), If(Finished, ""), hoursOf(Lunch), hoursOf(TravelTime),
                                          PONumber, WorkDescription, ContactName, ContactEmail, Signature, existingDocket.DateAdded, Date.Now, False, "", existingDocket.DateSubmitted,
                                          GpsLat, GpsLong, If(UnloadSignature, ""), If(LoadSignature, ""), If(DepotReturn, ""), If(LeaveDepot, ""), If(JobNotes, ""), If(JobNumber, ""),
                                          "", "", If(WorkArea, ""))
            Else
                ' DocketID starts at 0 and goes to InsertwebDocket in the position after the GPS
                ' values. Whatever value it holds after the call is what this method returns, and
                ' callers treat anything not above 0 as no docket. New dockets get the current
                ' time in all three date slots.
                webDocket.InsertwebDocket(CInt(SupplierContactID), CInt(BookingID), CInt(MachineID), Started, Finished, hoursOf(Lunch), hoursOf(TravelTime),
                                          PONumber, WorkDescription, ContactName, ContactEmail, Signature, Date.Now, Date.Now, False, "", Date.Now, GpsLat, GpsLong, DocketID,
                                          If(UnloadSignature, ""), If(LoadSignature, ""), If(DepotReturn, ""), If(LeaveDepot, ""), If(JobNotes, ""), If(JobNumber, ""),
                                          "", "", If(WorkArea, ""), If(UnloadContactName, ""), If(UnloadContactEmail, ""))
            End If
            ' For an existing docket this is its stored ID. For a new one it is whatever the
            ' insert left in DocketID.
            Return DocketID
        End Function

        ''' <summary>
        ''' "H:MM" as decimal hours, e.g. "2:45" gives 2.75; any other shape gives 0.
        ''' </summary>
        Private Shared Function hoursOf(ByVal HHMM As String) As Double
            ' A Nothing input is split as "", which gives a single empty part and therefore 0.
            Dim parts As String() = If(HHMM, "").Split(":"c)
            Dim hours, minutes As Integer
            ' Exactly one colon and two integer parts are required. "2", "2:30:00" and "2:xx" all
            ' give 0 rather than an error.
            If parts.Length <> 2 OrElse Not Integer.TryParse(parts(0), hours) OrElse Not Integer.TryParse(parts(1), minutes) Then Return 0
            ' Minutes are rounded to two decimals before being added. For example, "1:20" gives
            ' 20/60 = 0.333…, which rounds to 0.33, so the result is 1.33. Minutes are not capped,
            ' so "2:75" gives 3.25.
            Return hours + Math.Round(minutes / 60, 2, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' The docket report of the docket's booking as a PDF in the temp folder, opened for reading.
        ''' </summary>
        Public Shared Function CreateWebDocket(ByVal DocketID As Integer) As IO.FileStream
            ' An unknown DocketID makes this Nothing, and the JobID read below then throws.
            Dim docket As webDocket = webDocket.SelectwebDocket(DocketID)
            ' The file name depends only on the docket ID, so printing the same docket again
            ' overwrites the earlier PDF in the temp folder.
            Dim fileName As String = IO.Path.Combine(Utils.getTMPFolder(), "dkt-" & DocketID.ToString() & ".pdf")
            ' The report is keyed by the docket's JobID, not by the DocketID. PrintWebDocket must
            ' have written fileName before the next line runs, because FileMode.Open fails when
            ' the file does not exist.
            PrintWebDocket(docket.JobID, True, fileName)
            ' The caller owns the returned stream and must dispose it to release the file. The
            ' file itself is left in the temp folder.
            Return New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
        End Function

        ''' <summary>
        ''' Looks up the supplier contact's email for a docket or form submission.
        ''' </summary>
        Public Shared Function GetSubbyEmail(ByVal SupplierContactID As Integer) As String
            Dim contact As SupplierContact = SupplierContact.SelectSupplierContact(SupplierContactID)
            ' An unknown contact gives "" instead of Nothing, so callers can test for an empty
            ' string.
            If contact Is Nothing Then Return ""
            Return contact.ContactEmail
        End Function

        ''' <summary>
        ''' The three checks below differ only in the procedure they name; all share isSubmitted.
        ''' </summary>
        Public Shared Function CheckDocketSubmitted(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean
            Return isSubmitted("web_CheckDocketSubmitted", JobID, SupplierContactID)
        End Function

        Public Shared Function CheckPreStartSubmitted(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean
            Return isSubmitted("web_CheckPreStartSubmitted", JobID, SupplierContactID)
        End Function

        Public Shared Function CheckDBYDSubmitted(ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean
            Return isSubmitted("web_CheckDBYDSubmitted", JobID, SupplierContactID)
        End Function

        ''' <summary>
        ''' True when the procedure counts at least one submission for the job and operator.
        ''' </summary>
        Private Shared Function isSubmitted(ByVal ProcedureName As String, ByVal JobID As Integer, ByVal SupplierContactID As Integer) As Boolean
            ' The procedures take both a job and an operator, so a submission by another operator
            ' on the same job does not count.
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@JobID", SqlDbType.Int) With {.Value = JobID}
            params(1) = New SqlParameter("@SupplierContactID", SqlDbType.Int) With {.Value = SupplierContactID}
            ' ExecuteScalar returns the first column of the first row. That is Nothing when no row
            ' comes back and DBNull when the value is SQL NULL.
            Dim count As Object = SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, ProcedureName, params)
            ' Both empty cases count as not submitted. A count of 1 or more gives True.
            Return count IsNot Nothing AndAlso Not IsDBNull(count) AndAlso CInt(count) > 0
        End Function
#End Region

#Region "Lists"
        ''' <summary>
        ''' WHSIDs is passed as a single string; how its IDs are split is up to the procedure.
        ''' </summary>
        Public Shared Function GetWHSListByIDs(ByVal WHSIDs As String) As DataSet
            Return webDataSet("web_GetWHSListByIDs", New SqlParameter("@WHSIDs", SqlDbType.VarChar) With {.Value = WHSIDs})
        End Function

        Public Shared Function GetEquipmentListingBySupplierContactID(ByVal SupplierContactID As Integer) As DataSet
            Return webDataSet("web_GetEquipmentListingBySupplierContactID", New SqlParameter("@SupplierContactID", SqlDbType.Int) With {.Value = SupplierContactID})
        End Function

        Public Shared Function GetPreStartFaults(ByVal JobID As Integer) As DataSet
            Return webDataSet("web_GetPreStartFaults", New SqlParameter("@JobID", SqlDbType.Int) With {.Value = JobID})
        End Function

        Public Shared Function GetDBYD(ByVal JobID As Integer) As DataSet
            Return webDataSet("web_GetDBYD", New SqlParameter("@JobID", SqlDbType.Int) With {.Value = JobID})
        End Function

        Public Shared Function GetJobForms(ByVal BookingID As Integer) As DataSet
            Return webDataSet("web_GetJobForms", New SqlParameter("@BookingID", SqlDbType.Int) With {.Value = BookingID})
        End Function

        Public Shared Function GetJobFormQuestions(ByVal FormID As Integer) As DataSet
            Return webDataSet("web_GetJobFormQuestions", New SqlParameter("@FormID", SqlDbType.Int) With {.Value = FormID})
        End Function

        ''' <summary>
        ''' DataSetType selects which form data set the procedure returns.
        ''' </summary>
        Public Shared Function GetJotFormData(ByVal DataSetType As String) As DataSet
            Return webDataSet("Forms_Get_JotFormData", New SqlParameter("@DataSetType", SqlDbType.VarChar) With {.Value = DataSetType})
        End Function

        ''' <summary>
        ''' The form IDs as the procedure's first value gives them; "" when it gives none.
        ''' </summary>
        Public Shared Function Forms_Get_JotFormIDs() As String
            ' If() only replaces Nothing. A DBNull result still reaches ToString, which gives ""
            ' for DBNull as well.
            Return If(SqlHelper.ExecuteScalar(Utils.ConnectionString, CommandType.StoredProcedure, "Forms_Get_JotFormIDs"), "").ToString()
        End Function

        ''' <summary>
        ''' The search term is sent unchanged; any wildcard matching is done by the procedure.
        ''' </summary>
        Public Shared Function GetSupplierBySearch(ByVal SearchTerm As String) As DataSet
            Return webDataSet("web_GetSupplierBySearch", New SqlParameter("@SearchTerm", SqlDbType.NVarChar) With {.Value = SearchTerm})
        End Function

        Public Shared Function GetCustomerBySearch(ByVal SearchTerm As String) As DataSet
            Return webDataSet("web_GetCustomerBySearch", New SqlParameter("@SearchTerm", SqlDbType.NVarChar) With {.Value = SearchTerm})
        End Function

        Public Shared Function GetSupplierAssetListingByJobID(ByVal JobID As Integer) As DataSet
            Return webDataSet("web_GetSupplierAssetListingByJobID", New SqlParameter("@JobID", SqlDbType.Int) With {.Value = JobID})
        End Function

        Public Shared Function GetSupplierOperatorListingByJobID(ByVal JobID As Integer) As DataSet
            Return webDataSet("web_GetSupplierOperatorListingByJobID", New SqlParameter("@JobID", SqlDbType.Int) With {.Value = JobID})
        End Function

        Public Shared Function GetServiceSchedule(ByVal SupplierContactID As Integer) As DataSet
            Return webDataSet("web_GetServiceSchedule", New SqlParameter("@SupplierContactID", SqlDbType.Int) With {.Value = SupplierContactID})
        End Function

        Public Shared Function GetServiceScheduleInstructions(ByVal JobID As Integer) As DataSet
            Return webDataSet("web_GetServiceScheduleInstructions", New SqlParameter("@JobID", SqlDbType.Int) With {.Value = JobID})
        End Function

        ''' <summary>
        ''' Same parameters and result as ValidateSupplierCredentials: Nothing when no row matches.
        ''' </summary>
        Public Shared Function ValidateCustomerCredentials(ByVal Username As String, ByVal Password As String) As DataSet
            ' The credentials go to the procedure as typed parameters; the match is decided there.
            Dim ds As DataSet = webDataSet("Customer_ValidateCredentials", New SqlParameter("@Username", SqlDbType.NVarChar, 50) With {.Value = Username},
                                           New SqlParameter("@Password", SqlDbType.NVarChar, 20) With {.Value = Password})
            ' A missing data set, no table or an empty first table all give Nothing, so callers
            ' treat Nothing as a failed login.
            If ds Is Nothing OrElse ds.Tables.Count < 1 OrElse ds.Tables(0).Rows.Count < 1 Then Return Nothing
            Return ds
        End Function

        ''' <summary>
        ''' This is the shared path for every list call here. It runs the named stored procedure on
        ''' the library's connection string with whatever parameters are passed, and returns all of
        ''' its result sets.
        ''' </summary>
        Private Shared Function webDataSet(ByVal ProcedureName As String, ByVal ParamArray params() As SqlParameter) As DataSet
            Return SqlHelper.ExecuteDataset(Utils.ConnectionString, CommandType.StoredProcedure, ProcedureName, params)
        End Function
#End Region

#Region "Submissions"
        ''' <summary>
        ''' Assigns each listed supplier equipment to its booking equipment line (none for a null
        ''' ID) and returns how many lines were assigned.
        ''' </summary>
        Public Shared Function ParseBookingEquipmentJSON(ByVal JSONString As String) As Integer
            ' There is no Try here, so malformed JSON or a failing assignment raises to the
            ' caller. Assignments already made in the loop stay.
            Dim data As ParseBookingEquipmentJSONData = JsonConvert.DeserializeObject(Of ParseBookingEquipmentJSONData)(JSONString)
            ' A null payload or a missing list assigns nothing and returns 0.
            If data Is Nothing OrElse data.BookingEquipmentJSON Is Nothing Then Return 0
            For Each equipment As SupplierEquipment In data.BookingEquipmentJSON
                ' A null supplierEquipmentId is sent as 0, which the summary describes as clearing
                ' the line's assignment.
                BookingEquipmentTypes.save_Assign(equipment.bookingEquipmentId, CInt(If(equipment.supplierEquipmentId, 0)), 0)
            Next
            ' This is the count of entries in the list, including those sent with a null ID, not
            ' the number of rows changed.
            Return data.BookingEquipmentJSON.Count
        End Function

        ''' <summary>
        ''' The JSA JSON is passed whole to the procedure. The result is True whenever no exception
        ''' is raised.
        ''' </summary>
        Public Shared Function SubmitJSA(ByVal JSAJSON As String) As Boolean
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "webJSA_Submit", New SqlParameter("@JSAJSON", SqlDbType.NVarChar) With {.Value = JSAJSON})
            Return True
        End Function

        ''' <summary>
        ''' Proof of a transport job: its photos, whether the client was there, and who signed.
        ''' </summary>
        Public Shared Function SubmitTransport(ByVal TransportJSON As String, ByVal TransportID As Long) As Boolean
            ' A Nothing payload returns False without touching the database. Malformed JSON throws
            ' to the caller.
            Dim data As SubmitTransportationData = JsonConvert.DeserializeObject(Of SubmitTransportationData)(TransportJSON)
            If data Is Nothing Then Return False
            ' Ten parameters, indices 0 to 9. Missing strings become "" so the procedure never
            ' receives NULL for them.
            Dim params(9) As SqlParameter
            params(0) = New SqlParameter("@TransportID", SqlDbType.BigInt) With {.Value = TransportID}
            params(1) = New SqlParameter("@Image", SqlDbType.NVarChar) With {.Value = If(data.image, "")}
            params(2) = New SqlParameter("@Image1", SqlDbType.NVarChar) With {.Value = If(data.image1, "")}
            params(3) = New SqlParameter("@Image2", SqlDbType.NVarChar) With {.Value = If(data.image2, "")}
            params(4) = New SqlParameter("@Image3", SqlDbType.NVarChar) With {.Value = If(data.image3, "")}
            ' client_avail is sent as a bit without a null check.
            params(5) = New SqlParameter("@ClientAvail", SqlDbType.Bit) With {.Value = data.client_avail}
            params(6) = New SqlParameter("@Name", SqlDbType.NVarChar) With {.Value = If(data.name, "")}
            params(7) = New SqlParameter("@Email", SqlDbType.NVarChar) With {.Value = If(data.email, "")}
            params(8) = New SqlParameter("@Signature", SqlDbType.NVarChar) With {.Value = If(data.signature, "")}
            params(9) = New SqlParameter("@Note", SqlDbType.NVarChar) With {.Value = If(data.note, "")}
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_SubmitTransport", params)
            Return True
        End Function

        ''' <summary>
        ''' Records which supplier machine and operator are on the job. The result is True unless
        ''' the procedure throws.
        ''' </summary>
        Public Shared Function UpdateJobForAssetOperator(ByVal JobID As Integer, ByVal SupplierMachineID As Integer, ByVal SupplierContactID As Integer) As Boolean
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@JobID", SqlDbType.Int) With {.Value = JobID}
            params(1) = New SqlParameter("@SupplierMachineID", SqlDbType.Int) With {.Value = SupplierMachineID}
            params(2) = New SqlParameter("@SupplierContactID", SqlDbType.Int) With {.Value = SupplierContactID}
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_UpdateJobForAssetOperator", params)
            Return True
        End Function

        ''' <summary>
        ''' A job from the allocation app; returns the new booking's ID (0 when none came back).
        ''' </summary>
        Public Shared Function CreateJob(ByVal JobJSON As String, ByVal UserID As Integer) As Integer
            ' Creation and update share saveJob; only the procedure name differs.
            Return saveJob("AH_CreateJob", JobJSON, UserID)
        End Function

        ''' <summary>
        ''' Changes a job from the allocation app; returns the booking's ID.
        ''' </summary>
        Public Shared Function UpdateJob(ByVal JobJSON As String, ByVal UserID As Integer) As Integer
            Return saveJob("AH_UpdateJob", JobJSON, UserID)
        End Function

        Private Shared Function saveJob(ByVal ProcedureName As String, ByVal JobJSON As String, ByVal UserID As Integer) As Integer
            Dim params(2) As SqlParameter
            params(0) = New SqlParameter("@JobJSON", SqlDbType.NVarChar) With {.Value = JobJSON}
            params(1) = New SqlParameter("@UserID", SqlDbType.Int) With {.Value = UserID}
            ' The initial 0 is sent in, and the procedure writes the booking's ID back through
            ' this output parameter.
            params(2) = New SqlParameter("@BookingID", SqlDbType.Int) With {.Direction = ParameterDirection.Output, .Value = 0}
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, ProcedureName, params)
            ' The output value can be read only after ExecuteNonQuery has returned.
            Return CInt(params(2).Value)
        End Function

        ''' <summary>
        ''' Marks the start of a service on the job; any failure raises to the caller.
        ''' </summary>
        Public Shared Sub StartService(ByVal JobID As Integer)
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_StartService", New SqlParameter("@JobID", SqlDbType.Int) With {.Value = JobID})
        End Sub

        ''' <summary>
        ''' Returns the number of rows the procedure wrote.
        ''' </summary>
        Public Shared Function CompleteService(ByVal ServiceJSON As String) As Integer
            ' This is ADO.NET's affected-row count, which is -1 when the procedure runs with SET
            ' NOCOUNT ON.
            Return SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_CompleteService", New SqlParameter("@ServiceJSON", SqlDbType.NVarChar) With {.Value = ServiceJSON})
        End Function

        ''' <summary>
        ''' The request JSON is passed whole to web_RequestMaintenance. The result is True unless
        ''' that call throws.
        ''' </summary>
        Public Shared Function RequestMaintenace(ByVal RequestJSON As String) As Boolean
            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "web_RequestMaintenance", New SqlParameter("@RequestJSON", SqlDbType.NVarChar) With {.Value = RequestJSON})
            Return True
        End Function
#End Region

    End Class
End Namespace
