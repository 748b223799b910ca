' Turns docket submissions sent as JSON into web docket rows and their child records, using stored
' procedures on Utils.ConnectionString. ParseLinkedJobJSON and ParseCraneJSON each deserialize
' their payload and call the matching saveWebDocket overload, which inserts or updates the docket
' found by booking ID. Only when that yields an ID above zero do they run the child savers keyed
' by that ID, and they finish with createDocket. Child records arrive either as delimited strings
' split on commas and pipes or as JSON lists, and entries that fail to parse or have the wrong
' field count are skipped without being reported. Savers with their own Try log and swallow errors
' so later sections still run, while those without one let exceptions reach the public entry
' point, which then returns -2.
Imports System.Collections.Generic
Imports Braletix.Library.DAL
Imports Newtonsoft.Json
Imports Braletix.Library.Errors
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Web

Namespace DAL
Partial Public Class webExtended

    ''' <summary>
    ''' Stores each dump-site load of a truck docket. loadsDetails holds pipe-separated records of
    ''' exactly seven comma fields: dump site ID, material ID, units, load time, load wait, unload
    ''' time and unload wait. For example, "12,5,3.5,07:10,15,08:00,10" saves site 12, material 5
    ''' and 3.5 units with the four times as text. A record with any other field count is skipped
    ''' silently, and numeric fields that fail to parse are sent as 0.
    ''' </summary>
    Private Shared Sub saveWebDocketDumpSiteLoads(data As ParseTruckJSONData, DocketID As Long)
        Try

            If Not String.IsNullOrEmpty(data.loadsDetails) AndAlso data.loadsDetails.Length > 0 Then
                Dim arLoads As String() = data.loadsDetails.Split("|")
                For Each _load As String In arLoads
                    Dim arLoadDetails As String() = _load.Split(",")
                    If arLoadDetails.Length = 7 Then

                        Dim loadUnits As Decimal = 0.0
                        Dim DumpsiteID As Integer = 0
                        Dim DumpsiteMaterialID As Integer = 0

                        Integer.TryParse(arLoadDetails(0), DumpsiteID)
                        Integer.TryParse(arLoadDetails(1), DumpsiteMaterialID)
                        Decimal.TryParse(arLoadDetails(2), loadUnits)

                        Dim params(7) As SqlParameter
                        params(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                        params(0).Direction = ParameterDirection.Input
                        params(0).Value = DocketID

                        params(1) = New SqlParameter("@loadUnits", SqlDbType.Decimal)
                        params(1).Direction = ParameterDirection.Input
                        params(1).Value = loadUnits

                        params(2) = New SqlParameter("@loadTime", SqlDbType.VarChar)
                        params(2).Direction = ParameterDirection.Input
                        If arLoadDetails(3) IsNot Nothing Then
                            params(2).Value = arLoadDetails(3)
                        Else
                            params(2).Value = String.Empty
                        End If

                        params(3) = New SqlParameter("@loadWaitTime", SqlDbType.VarChar)
                        params(3).Direction = ParameterDirection.Input
                        If arLoadDetails(4) IsNot Nothing Then
                            params(3).Value = arLoadDetails(4)
                        Else
                            params(3).Value = String.Empty
                        End If

                        params(4) = New SqlParameter("@unloadTime", SqlDbType.VarChar)
                        params(4).Direction = ParameterDirection.Input
                        If arLoadDetails(5) IsNot Nothing Then
                            params(4).Value = arLoadDetails(5)
                        Else
                            params(4).Value = String.Empty
                        End If

                        params(5) = New SqlParameter("@unloadWaitTime", SqlDbType.VarChar)
                        params(5).Direction = ParameterDirection.Input
                        If arLoadDetails(6) IsNot Nothing Then
                            params(5).Value = arLoadDetails(6)
                        Else
                            params(5).Value = String.Empty
                        End If

                        params(6) = New SqlParameter("@DumpsiteID", SqlDbType.Int)
                        params(6).Direction = ParameterDirection.Input
                        params(6).Value = DumpsiteID

                        params(7) = New SqlParameter("@DumpsiteMaterialID", SqlDbType.Int)
                        params(7).Direction = ParameterDirection.Input
                        params(7).Value = DumpsiteMaterialID

                        ' Each load is a separate procedure call with no shared transaction, so an
                        ' exception partway through leaves earlier loads saved; the catch below
                        ' logs it and ends the loop.
                        SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_WebDocketDumpSiteLoads", params)

                    End If
                Next
            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown, so the caller goes on to its next save.
            LogError.Write("ParseCraneJSON ->save_webDocketToll ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores tolls for a truck docket from a pipe-separated list of "tollPointID,time" pairs; for
    ''' example, "3,08:15|7,16:40" makes two calls. A pair without exactly two fields, or whose ID
    ''' is zero, negative or not an integer, is skipped. The time text is passed unchanged.
    ''' </summary>
    Private Shared Sub saveWebDocketToll(data As ParseTruckJSONData, DocketID As Long)
        Try

            If Not String.IsNullOrEmpty(data.tolls) AndAlso data.tolls.Length > 0 Then
                Dim arTolls As String() = data.tolls.Split("|")
                Dim tollPointID As Integer
                Dim tollTime As String
                For Each toll As String In arTolls
                    tollPointID = 0
                    tollTime = ""
                    Dim arTollDetails As String() = toll.Split(",")
                    If arTollDetails.Length = 2 Then
                        Integer.TryParse(arTollDetails(0), tollPointID)
                        tollTime = arTollDetails(1)

                        If tollPointID > 0 Then
                            Dim params(2) As SqlParameter
                            params(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                            params(0).Direction = ParameterDirection.Input
                            params(0).Value = DocketID

                            params(1) = New SqlParameter("@TollID", SqlDbType.Int)
                            params(1).Direction = ParameterDirection.Input
                            params(1).Value = tollPointID

                            params(2) = New SqlParameter("@TollTime", SqlDbType.VarChar)
                            params(2).Direction = ParameterDirection.Input
                            params(2).Value = tollTime

                            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketToll", params)

                        End If

                    End If

                Next

            End If
        Catch ex As Exception
            LogError.Write("ParseTruckJSON ->save_webDocketToll ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Replaces all break rows for the docket. It first deletes every existing break for DocketID
    ''' and then inserts one row per entry in data.breaks, so sending a docket again does not
    ''' duplicate its breaks. A missing or empty list therefore leaves the docket with no breaks at
    ''' all.
    ''' </summary>
    Private Shared Sub saveWebDocketBreak(data As ParseTruckJSONData, DocketID As Long)
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
            params(0).Direction = ParameterDirection.Input
            params(0).Value = DocketID
            sqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketBreak_DeleteAll", params)

            If data.breaks IsNot Nothing AndAlso data.breaks.Count > 0 Then
                For Each pBreak In data.breaks

                    ' Start and finish go through Date.TryParse under the current culture. Text
                    ' that does not parse is sent as NULL rather than Date.MinValue, which a SQL
                    ' DateTime column cannot hold.
                    Dim startDate = Date.MinValue
                    Dim isStartDate = Date.TryParse(pBreak.start, startDate)

                    Dim finishDate = Date.MinValue
                    Dim isFinishDate = Date.TryParse(pBreak.finish, finishDate)

                    Dim params2(3) As SqlParameter
                    params2(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                    params2(0).Direction = ParameterDirection.Input
                    params2(0).Value = DocketID

                    params2(1) = New SqlParameter("@StartTime", SqlDbType.DateTime)
                    params2(1).Direction = ParameterDirection.Input
                    If isStartDate Then
                        params2(1).Value = startDate
                    Else
                        params2(1).Value = DBNull.Value
                    End If

                    params2(2) = New SqlParameter("@FinishTime", SqlDbType.DateTime)
                    params2(2).Direction = ParameterDirection.Input
                    If isFinishDate Then
                        params2(2).Value = finishDate
                    Else
                        params2(2).Value = DBNull.Value
                    End If

                    params2(3) = New SqlParameter("@Notes", SqlDbType.NVarChar)
                    params2(3).Direction = ParameterDirection.Input
                    ' Null notes become NULL, while an empty string is stored as an empty string.
                    If pBreak.notes Is Nothing Then
                        params2(3).Value = DBNull.Value
                    Else
                        params2(3).Value = pBreak.notes
                    End If

                    ' If an insert throws, the catch ends the loop; the delete and any earlier
                    ' inserts have already run by then.
                    sqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketBreak", params2)

                Next
            End If
        Catch ex As Exception
            LogError.Write("ParseTruckJSON ->saveWebDocketBreak ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Saves one row per photo string in docketPhotos. Null entries and entries that are only
    ''' whitespace are skipped, and the trim is used only for that check, so the stored string is
    ''' exactly as received.
    ''' </summary>
    Private Shared Sub saveWebDocketCartagePhotos(data As ParseTruckJSONData, DocketID As Long)
        Try
            If data.docketPhotos IsNot Nothing AndAlso data.docketPhotos.Count > 0 Then
                For Each docketPhoto In data.docketPhotos

                    If docketPhoto IsNot Nothing AndAlso docketPhoto.Trim.Length > 0 Then
                        Dim params2(1) As SqlParameter
                        params2(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                        params2(0).Direction = ParameterDirection.Input
                        params2(0).Value = DocketID

                        params2(1) = New SqlParameter("@photo", SqlDbType.NVarChar)
                        params2(1).Direction = ParameterDirection.Input
                        params2(1).Value = docketPhoto
                        sqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketCartagePhotos", params2)
                    End If
                Next
            End If

        Catch ex As Exception
            LogError.Write("ParseTruckJSON ->saveWebDocketCartagePhotos ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Wraps the createDocket(Long, Integer) overload with 1 as its second argument and logs any
    ''' exception, so ParseCraneJSON still returns normally after a failure here.
    ''' </summary>
    Private Shared Sub createDocket(data As ParseTruckJSONData, WebDocketID As Long)
        Try
            createDocket(WebDocketID, 1)
        Catch ex As Exception
            Errors.LogError.Write("ParseTruckJSON ->createDocket ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for linked-job submissions. It returns 0 once the payload deserializes, -1 when
    ''' the JSON deserializes to Nothing (for example the literal null), and -2 when any step
    ''' throws, including a missing booking ID. A return of 0 does not prove that child rows were
    ''' written, because all child steps are skipped when saveWebDocket yields 0 or less.
    ''' </summary>
    Public Shared Function ParseLinkedJobJSON(JSONString As String) As Integer
        Try
            Dim data As LinkedJobJSONData = JsonConvert.DeserializeObject(Of LinkedJobJSONData)(JSONString)

            If data IsNot Nothing Then
                ' saveWebDocket returns a Long; assigning it to this Integer throws
                ' OverflowException above Int32.MaxValue, which ends in -2.
                Dim WebDocketID As Integer = saveWebDocket(data)
                If WebDocketID > 0 Then
                    ' The docket must exist first, because every following call uses this ID as
                    ' its key, and createDocket runs only after all child rows are written.
                    ' save_webDocketAttachment and save_webDocketLinkedJobAssets have no Try, so a
                    ' failure in either skips the remaining steps and returns -2 while rows
                    ' already written stay.
                    save_webDocketAttachment(data, WebDocketID)
                    saveWebDocketToll(data, WebDocketID)
                    saveWebDocketDumpsite(data, WebDocketID)
                    save_webDocketLinkedJobAssets(data, WebDocketID)
                    createDocket(WebDocketID, 1)
                End If
                Return 0
            End If

            Return -1

        Catch ex As Exception
            LogError.Write("ParseCraneJSON ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
            Return -2
        End Try

    End Function

    ''' <summary>
    ''' Inserts or updates the web docket for a linked job, keyed by bookingId, and throws unless
    ''' that parses to a nonzero Long. Lunch and travel are always 0 at docket level here; per-asset
    ''' times are stored by save_webDocketLinkedJobAssets. A SupplierContactID, MachineID or GPS
    ''' value that fails to parse becomes 0.
    ''' </summary>
    Private Shared Function saveWebDocket(data As LinkedJobJSONData) As Long

        Dim bookingID As Long = 0
        Long.TryParse(data.bookingId, bookingID)

        If bookingID = 0 Then
            Throw New Exception("bookingID is required")
        End If

        Dim DocketID As Integer = 0

        ' CInt throws OverflowException for a booking ID beyond Int32 range even when it parsed as
        ' a Long, and the exception reaches ParseLinkedJobJSON.
        Dim existingDocket = webDocket.SelectwebDocketByBookingID(CInt(bookingID))

        Dim SupplierContactID = 0L
        Long.TryParse(data.supplierContactID, SupplierContactID)

        Dim MachineID = 0L
        Long.TryParse(data.machineID, MachineID)

        Dim GpsLat As Decimal = 0
        Decimal.TryParse(data.gpslat, GpsLat)
        Dim GpsLong As Decimal = 0
        Decimal.TryParse(data.gpslong, GpsLong)

        Dim TravelTime As Decimal = 0.0
        Dim LunchTime As Decimal = 0.0


        ' An existing docket for the booking is updated in place, so resubmitting does not create
        ' a second docket. It keeps its DocketID, DateAdded and DateSubmitted from the stored row,
        ' with Date.Now passed in the date position between them. A null jobNotes or jobNumber is
        ' sent as "".
        If existingDocket IsNot Nothing Then
            DocketID = existingDocket.DocketID
            webDocket.UpdatewebDocket(DocketID, CInt(SupplierContactID), CInt(bookingID), CInt(MachineID), "", "", Convert.ToDouble(LunchTime), Convert.ToDouble(TravelTime),
                                      data.ponumber, data.workdescription, data.contactname, data.contactemail, data.imagedata, existingDocket.DateAdded, Date.Now, False, "", existingDocket.DateSubmitted, Convert.ToDouble(GpsLat), Convert.ToDouble(GpsLong), "", "", "", "", If(data.jobNotes, ""), If(data.jobNumber, ""), "", "", "")

        Else
            ' For a new booking, DocketID (still 0) is passed to InsertwebDocket, and whatever
            ' value it holds afterwards is returned. The caller skips all child saves when that
            ' value is 0 or less.
            webDocket.InsertwebDocket(CInt(SupplierContactID), CInt(bookingID), CInt(MachineID), "", "", Convert.ToDouble(LunchTime), Convert.ToDouble(TravelTime),
                                      data.ponumber, data.workdescription, data.contactname, data.contactemail, data.imagedata, Date.Now, Date.Now, False, "", Date.Now, Convert.ToDouble(GpsLat), Convert.ToDouble(GpsLong), DocketID, "", "", "", "", If(data.jobNotes, ""), If(data.jobNumber, ""), "", "", "", "", "")

        End If

        Return DocketID
    End Function

    ''' <summary>
    ''' Writes one asset row per entry in data.assets, keyed by booking ID and web docket ID. Each
    ''' asset's travel and lunch "H:MM" text becomes decimal hours, so "1:45" gives 1.75 and "2:10"
    ''' gives 2.17, because 10/60 is rounded to two places. Text that does not split into exactly
    ''' two colon parts yields 0. There is no Try here, so a null name, started or finished value
    ''' throws out to ParseLinkedJobJSON.
    ''' </summary>
    Private Shared Sub save_webDocketLinkedJobAssets(data As LinkedJobJSONData, DocketID As Integer)
        Dim BookingID As Long = 0
        Long.TryParse(data.bookingId, BookingID)

        If BookingID = 0 Then
            Throw New Exception("bookingId is required")
        End If

        If data.assets IsNot Nothing Then
            Dim TravelTime As Decimal = 0
            Dim LunchTime As Decimal = 0
            Dim AssetName As String = ""

            Dim ContactName As String = ""

            For Each asset As LinkedJobAsset In data.assets

                TravelTime = 0.0
                If Not String.IsNullOrEmpty(asset.travelTime) AndAlso asset.travelTime.Length > 0 Then
                    Dim arTravelHHMM As String() = asset.travelTime.Split(":")
                    If arTravelHHMM.Length = 2 Then
                        Dim travHours As Integer = 0
                        Integer.TryParse(arTravelHHMM(0), travHours)
                        Dim travMinutes As Integer = 0
                        Integer.TryParse(arTravelHHMM(1), travMinutes)
                        ' Minutes are rounded on their own and then added, so values over 59 are
                        ' not normalised first: "0:90" gives 1.5.
                        TravelTime = travHours + Math.Round(travMinutes / 60, 2, MidpointRounding.AwayFromZero)
                    End If
                End If

                LunchTime = 0.0
                If Not String.IsNullOrEmpty(asset.lunch) AndAlso asset.lunch.Length > 0 Then
                    Dim arLunchHHMM As String() = asset.lunch.Split(":")
                    If arLunchHHMM.Length = 2 Then
                        Dim lunchHours As Integer = 0
                        Integer.TryParse(arLunchHHMM(0), lunchHours)
                        Dim lunchMinutes As Integer = 0
                        Integer.TryParse(arLunchHHMM(1), lunchMinutes)
                        LunchTime = lunchHours + Math.Round(lunchMinutes / 60, 2, MidpointRounding.AwayFromZero)
                    End If
                End If

                ' asset.name is split at its last hyphen into asset type and contact. "Truck-Crane
                ' - Night Shift" gives type "Truck-Crane" and contact "Night Shift", while a name
                ' with no hyphen keeps the whole name and an empty contact.
                AssetName = asset.name

                ContactName = ""
                If AssetName.Contains("-") Then
                    Dim index As Integer = AssetName.LastIndexOf("-")
                    AssetName = AssetName.Substring(0, index).Trim
                    ContactName = asset.name.Substring(index + 1).Trim
                End If

                Dim params(7) As SqlParameter
                params(0) = New SqlParameter("@bookingId", SqlDbType.BigInt)
                params(0).Direction = ParameterDirection.Input
                params(0).Value = BookingID

                params(1) = New SqlParameter("@assetType", SqlDbType.VarChar)
                params(1).Direction = ParameterDirection.Input
                params(1).Value = AssetName

                params(2) = New SqlParameter("@ContactName", SqlDbType.VarChar)
                params(2).Direction = ParameterDirection.Input
                params(2).Value = ContactName

                params(3) = New SqlParameter("@startTime", SqlDbType.VarChar)
                params(3).Direction = ParameterDirection.Input
                ' Start and finish are sent as trimmed text and are not parsed as dates.
                params(3).Value = asset.started.Trim

                params(4) = New SqlParameter("@finishTime", SqlDbType.VarChar)
                params(4).Direction = ParameterDirection.Input
                params(4).Value = asset.finished.Trim

                params(5) = New SqlParameter("@lunch", SqlDbType.Decimal)
                params(5).Direction = ParameterDirection.Input
                params(5).Value = LunchTime

                params(6) = New SqlParameter("@travel", SqlDbType.Decimal)
                params(6).Direction = ParameterDirection.Input
                params(6).Value = TravelTime

                params(7) = New SqlParameter("@WebDocketId", SqlDbType.BigInt)
                params(7).Direction = ParameterDirection.Input
                params(7).Value = DocketID

                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketLinkedJobAssets", params)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Links attachments to the docket from each asset's attachments string, a comma-separated list
    ''' of "ID|units" items. For example, "15|2,18" saves attachment 15 with 2 units and attachment
    ''' 18 with 0 units. Units are parsed as Integer, so "15|2.5" stores 0 units. Items whose ID is
    ''' not a positive integer are skipped, and a database error propagates to ParseLinkedJobJSON.
    ''' </summary>
    Private Shared Sub save_webDocketAttachment(data As LinkedJobJSONData, DocketID As Integer)
        Dim UnitI As Integer = 0
        Dim AttachID As Integer = 0

        If data.assets Is Nothing Then Return

        For Each linkedJobAsset In data.assets

            If Not String.IsNullOrEmpty(linkedJobAsset.attachments) Then
                ' Split the comma delimited list and get the ID and unit from each | delimited item
                Dim arAttachments = linkedJobAsset.attachments.Split(",")
                AttachID = 0
                For i As Integer = 0 To arAttachments.Length - 1
                    Dim arAttachment = arAttachments(i).Split("|")
                    If arAttachment.Length > 0 Then
                        ' TryParse writes 0 on failure, so an unparsable ID also fails the
                        ' positive check below, whatever the previous item held.
                        Integer.TryParse(arAttachment(0), AttachID)

                        If AttachID > 0 Then
                            Dim params(2) As SqlParameter
                            params(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                            params(0).Direction = ParameterDirection.Input
                            params(0).Value = DocketID

                            params(1) = New SqlParameter("@AttachmentId", SqlDbType.Int)
                            params(1).Direction = ParameterDirection.Input
                            ' The ID's raw text is sent here rather than AttachID; the check above
                            ' has already confirmed that it parses to a positive integer.
                            params(1).Value = arAttachment(0)

                            UnitI = 0
                            If arAttachment.Length > 1 Then
                                ' Units default to 0 when the item has no pipe part or the part is
                                ' not a whole number.
                                Integer.TryParse(arAttachment(1), UnitI)
                            End If

                            params(2) = New SqlParameter("@Units", SqlDbType.Decimal)
                            params(2).Direction = ParameterDirection.Input
                            params(2).Value = UnitI

                            SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketAttachment", params)

                        End If

                    End If
                Next

            End If

        Next
    End Sub

    Private Shared Sub saveWebDocketToll(data As LinkedJobJSONData, DocketID As Long)

    End Sub

    ''' <summary>
    ''' Saves dump-site material rows from the nested JSON list. A row is written for each material
    ''' with a positive materialid, provided its load has materials and its dump site has a positive
    ''' jobId and non-empty LoadData. The jobId only gates the save and is never sent; the dump site
    ''' ID comes from each load's dumpid. Unparsable quantities store 0 units, and a missing or
    ''' empty tip image stores NULL.
    ''' </summary>
    Private Shared Sub saveWebDocketDumpsite(data As LinkedJobJSONData, WebDocketID As Long)
        Try
            ' Add the data to the webdocket list
            If data.dumpSiteList Is Nothing Then Return
            If data.dumpSiteList.Count = 0 Then Return

            For Each dumpsite In data.dumpSiteList
                '   foreach dumpsite

                '   Add the dumpsite data
                If dumpsite.LoadData Is Nothing Then Continue For
                If dumpsite.LoadData.Count = 0 Then Continue For


                Dim JobID As Long = 0
                Long.TryParse(dumpsite.jobId, JobID)

                ' A jobId that is missing, zero or unparsable skips every load of that dump site
                ' without logging.
                If JobID > 0 Then

                    Dim DumpSiteMaterialID As Integer = 0
                    Dim DumpSiteUnits As Decimal = 0.0

                    For Each loadData As ParseJobLoadData In dumpsite.LoadData
                        ' For Each dumpsite line add the materials data
                        If loadData.Material Is Nothing OrElse loadData.Material.Count = 0 Then Continue For

                        For Each loadMaterial In loadData.Material

                            DumpSiteMaterialID = 0
                            Integer.TryParse(loadMaterial.materialid, DumpSiteMaterialID)

                            If DumpSiteMaterialID > 0 Then

                                DumpSiteUnits = 0.0
                                Decimal.TryParse(loadMaterial.qty, DumpSiteUnits)


                                Dim Paramsx(4) As SqlParameter
                                Paramsx(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                                Paramsx(0).Direction = ParameterDirection.Input
                                Paramsx(0).Value = WebDocketID

                                Paramsx(1) = New SqlParameter("@DumpSiteID", SqlDbType.Int)
                                Paramsx(1).Direction = ParameterDirection.Input
                                Paramsx(1).Value = loadData.dumpid

                                Paramsx(2) = New SqlParameter("@MaterialID", SqlDbType.Int)
                                Paramsx(2).Direction = ParameterDirection.Input
                                Paramsx(2).Value = DumpSiteMaterialID

                                Paramsx(3) = New SqlParameter("@Units", SqlDbType.Decimal)
                                Paramsx(3).Direction = ParameterDirection.Input
                                Paramsx(3).Value = DumpSiteUnits

                                Paramsx(4) = New SqlParameter("@tipImage", SqlDbType.NVarChar)
                                Paramsx(4).Direction = ParameterDirection.Input
                                If loadMaterial.Image IsNot Nothing AndAlso loadMaterial.Image.Length > 0 Then
                                    Paramsx(4).Value = loadMaterial.Image
                                Else
                                    Paramsx(4).Value = DBNull.Value
                                End If

                                SqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketDumpSite", Paramsx)

                            End If

                        Next

                    Next

                End If


            Next

        Catch ex As Exception
            ' Any exception is logged and stops all further dump-site rows, leaving earlier ones
            ' saved.
            LogError.Write("ParseCraneJSON ->saveWebDocketDumpsite ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for crane submissions. It returns the web docket ID once the payload
    ''' deserializes, -1 when it deserializes to Nothing, and -2 on any exception, such as a missing
    ''' or zero jobID. When saveWebDocket gives 0 or less, no child records or docket are created
    ''' and that value is returned as is.
    ''' </summary>
    Public Shared Function ParseCraneJSON(JSONString As String) As Integer
        Try
            Dim data As ParseCraneJSONData = JsonConvert.DeserializeObject(Of ParseCraneJSONData)(JSONString)

            If data IsNot Nothing Then
                ' The static type of data selects saveWebDocket(ParseCraneJSONData) among the
                ' overloads.
                Dim WebDocketID As Long = saveWebDocket(data)
                If WebDocketID > 0 Then
                    saveWebDocketAttachment(data, WebDocketID)
                    saveWebDocketToll(data, WebDocketID)
                    saveWebDocketLinkedAsset(data, WebDocketID)
                    saveWebDocketCrew(data, WebDocketID)
                    ' saveWebDocketAttachment and createDocket log their own errors, so a failure
                    ' in them does not change the ID returned below.
                    createDocket(data, WebDocketID)
                End If
                Return WebDocketID
            End If

            Return -1

        Catch ex As Exception
            LogError.Write("ParseCraneJSON ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
            Return -2
        End Try

    End Function

    ''' <summary>
    ''' Inserts or updates the crane docket keyed by jobID, which serves as the booking ID; a
    ''' missing, zero or unparsable jobID throws. Unlike the linked-job overload, it fills start and
    ''' finish, lunch and travel, depot and lift times, and work area from the payload.
    ''' </summary>
    Private Shared Function saveWebDocket(data As ParseCraneJSONData) As Long

        Dim bookingID As Long = 0
        Long.TryParse(data.jobID, bookingID)

        If bookingID = 0 Then
            Throw New Exception("JobID is required")
        End If

        Dim DocketID As Integer = 0

        Dim existingDocket = webDocket.SelectwebDocketByBookingID(CInt(bookingID))

        Dim SupplierContactID = 0L
        Long.TryParse(data.supplierContactId, SupplierContactID)

        Dim MachineID = 0L
        Long.TryParse(data.machineID, MachineID)

        Dim GpsLat As Decimal = 0
        Decimal.TryParse(data.gpsLat, GpsLat)
        Dim GpsLong As Decimal = 0
        Decimal.TryParse(data.gpsLong, GpsLong)

        Dim TravelTime As Decimal = 0.0
        ' Travel "H:MM" becomes decimal hours in the same way as for linked-job assets: "0:30"
        ' gives 0.5 and "1:20" gives 1.33. Empty text, or text that does not split into two parts,
        ' gives 0.
        If Not String.IsNullOrEmpty(data.travelTime) AndAlso data.travelTime.Length > 0 Then
            Dim arTravelHHMM As String() = data.travelTime.Split(":")
            If arTravelHHMM.Length = 2 Then
                Dim travHours As Integer = 0
                Integer.TryParse(arTravelHHMM(0), travHours)
                Dim travMinutes As Integer = 0
                Integer.TryParse(arTravelHHMM(1), travMinutes)
                TravelTime = travHours + Math.Round(travMinutes / 60, 2, MidpointRounding.AwayFromZero)
            End If
        End If

        Dim LunchTime As Decimal = 0.0
        If Not String.IsNullOrEmpty(data.lunch) AndAlso data.lunch.Length > 0 Then
            Dim arLunchHHMM As String() = data.lunch.Split(":")
            If arLunchHHMM.Length = 2 Then
                Dim lunchHours As Integer = 0
                Integer.TryParse(arLunchHHMM(0), lunchHours)
                Dim lunchMinutes As Integer = 0
                Integer.TryParse(arLunchHHMM(1), lunchMinutes)
                LunchTime = lunchHours + Math.Round(lunchMinutes / 60, 2, MidpointRounding.AwayFromZero)
            End If
        End If


        ' An existing docket keeps its DocketID, DateAdded and DateSubmitted, and null text fields
        ' are passed as "".
        If existingDocket IsNot Nothing Then
            DocketID = existingDocket.DocketID

            webDocket.UpdatewebDocket(DocketID, CInt(SupplierContactID), CInt(bookingID), CInt(MachineID), If(data.started, ""), If(data.finished, ""),
                                      Convert.ToDouble(LunchTime), Convert.ToDouble(TravelTime), data.poNumber, data.workDescription, data.contactName, data.contactEmail, data.signatureImageData,
                                      existingDocket.DateAdded, Date.Now, False, "", existingDocket.DateSubmitted, Convert.ToDouble(GpsLat), Convert.ToDouble(GpsLong),
                                      "", "", If(data.depotReturn, ""),
                                      If(data.leaveDepot, ""),
                                      If(data.jobNotes, ""),
                                      If(data.jobNumber, ""),
                                      If(data.firstLift, ""),
                                      If(data.lastLift, ""),
                                      If(data.workArea, ""))

        Else

            ' A new docket gets started and finished exactly as received, and the value DocketID
            ' holds after the call is what the method returns.
            webDocket.InsertwebDocket(CInt(SupplierContactID), CInt(bookingID), CInt(MachineID), data.started, data.finished,
                                      Convert.ToDouble(LunchTime), Convert.ToDouble(TravelTime), data.poNumber, data.workDescription, data.contactName, data.contactEmail, data.signatureImageData, Date.Now, Date.Now, False, "", Date.Now,
                                      Convert.ToDouble(GpsLat), Convert.ToDouble(GpsLong), DocketID,
                                      "", "", If(data.depotReturn, ""),
                                      If(data.leaveDepot, ""),
                                      If(data.jobNotes, ""),
                                      If(data.jobNumber, ""),
                                      If(data.firstLift, ""),
                                      If(data.lastLift, ""),
                                      If(data.workArea, ""), "", "")

        End If

        Return DocketID
    End Function

    ''' <summary>
    ''' Links attachments from a comma-separated list of "ID|units" pairs; for example, "7|1.5,9|2"
    ''' saves attachment 7 with 1.5 units and attachment 9 with 2. Units are Decimal here. An item
    ''' without exactly two pipe fields, such as "7", is skipped, whereas the linked-job version
    ''' saves it with 0 units. Non-positive or unparsable IDs are skipped.
    ''' </summary>
    Private Shared Sub saveWebDocketAttachment(data As ParseCraneJSONData, DocketID As Long)
        Try
            If Not String.IsNullOrEmpty(data.attachments) AndAlso data.attachments.Length > 0 Then
                Dim arAttachments As String() = data.attachments.Split(",")
                Dim attachID As Integer
                Dim unitI As Decimal
                For Each attach As String In arAttachments
                    attachID = 0
                    unitI = 0.0
                    Dim arAttachmentDetails As String() = attach.Split("|")
                    If arAttachmentDetails.Length = 2 Then
                        Integer.TryParse(arAttachmentDetails(0), attachID)
                        Decimal.TryParse(arAttachmentDetails(1), unitI)

                        If attachID > 0 Then
                            Dim params2(2) As SqlParameter
                            params2(0) = New SqlParameter("@DocketID", SqlDbType.BigInt)
                            params2(0).Direction = ParameterDirection.Input
                            params2(0).Value = DocketID

                            params2(1) = New SqlParameter("@AttachmentId", SqlDbType.Int)
                            params2(1).Direction = ParameterDirection.Input
                            params2(1).Value = attachID

                            params2(2) = New SqlParameter("@Units", SqlDbType.Decimal)
                            params2(2).Direction = ParameterDirection.Input
                            params2(2).Value = unitI

                            sqlHelper.ExecuteNonQuery(Utils.ConnectionString, CommandType.StoredProcedure, "save_webDocketAttachment", params2)
                        End If

                    End If

                Next
            End If

        Catch ex As Exception
            ' A database error is logged and ends the loop, leaving attachments already saved in
            ' place.
            LogError.Write("ParseCraneJSON ->save_webDocketAttachment ERROR :: " + ex.Message + vbNewLine + ex.StackTrace, ex)
        End Try
    End Sub

End Class
End Namespace
