Imports Braletix.Library.BE
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Web
Imports Braletix.Library.Utils
Imports System.Drawing
Imports System.Net.Mail
Imports System.IO
Imports System.Net
Imports DevExpress.Spreadsheet
Imports Braletix.Library.Errors
Imports jSignature.Tools
Imports Braletix.Library.EmailHelper
Imports Newtonsoft.Json.Linq
Imports System.Globalization

Namespace DAL
Partial Public Class webExtended

    ''' <summary>
    ''' Connection string shared by every helper in this class part that calls a stored procedure.
    ''' CreateDocketFromFormData sets it before calling them, so those helpers depend on it having
    ''' run first. Being Shared, it holds one value for the whole process.
    ''' </summary>
    Private Shared _connectionString As String

    ''' <summary>
    ''' Turns one form submission (JSON with an "id" and an "answers" object keyed by question
    ''' number) into a day-works docket. It fills an Excel template, gets or creates a docket
    ''' number, saves welds and timesheets, exports a PDF, emails it with any uploaded files, and
    ''' copies it to the day-works folder. Returns the temp PDF path on success. Returns
    ''' String.Empty when nothing is produced. On any exception it returns the exception text.
    ''' BookingID &gt; 0 reuses that booking's existing docket instead of creating a job.
    ''' </summary>
    Public Shared Function CreateDocketFromFormData(ByVal JSONString As String, Optional ByVal BookingID As Integer = 0) As String
        Try
            ' Refreshed on every call because the private helpers below read the shared field
            ' rather than taking a connection string.
            _connectionString = Utils.ConnectionString
            Dim template365 As String = getAppPath()

            Dim tmpPath As String = getTMPFolder()
            Dim BookingDateString As String = ""
            Dim JobNumber As String = ""
            Dim FormID As String = ""
            Dim FormSubmissionID As String = ""


            ' The temp folder must exist before the PDF, downloaded signature images and
            ' attachment zip are written into it.
            If Not Directory.Exists(tmpPath) Then
                Directory.CreateDirectory(tmpPath)
            End If

            Dim pathWord As String = Path.Combine(template365, "APPS Dayworks Template.xltx")
            ' A missing template aborts the whole run; the outer Catch logs it and returns the
            ' exception text.
            If Not File.Exists(pathWord) Then Throw New Exception("Find Not found:" & pathWord)

            ' Invalid JSON throws here and goes to the outer Catch. A missing "answers" object
            ' does not throw; it only leaves every sheet field blank.
            Dim jsonRoot = JObject.Parse(JSONString)
            If jsonRoot IsNot Nothing Then
                Dim timeSheets As List(Of TimeSheetFromFormData) = New List(Of TimeSheetFromFormData)
                Dim finalPdfFile As String = ""
                Dim answersNode As JObject = jsonRoot("answers")
                FormSubmissionID = jsonRoot("id").ToString
                ' Fixed form ID, used only to query the form API for uploaded files of this
                ' submission.
                FormID = "221707277833056"

                Using book As New DevExpress.Spreadsheet.Workbook()
                    ' The template is opened as .xltx, so the workbook starts as a fresh copy and
                    ' the template file on disk is never written to.
                    book.LoadDocument(pathWord, DocumentFormat.Xltx)
                    ' Batches the cell and picture edits below until EndUpdate.
                    book.BeginUpdate()

                    Dim workSheet As Worksheet = book.Worksheets(0)


                    Dim JobDescription As String = ""
                    If answersNode IsNot Nothing Then
                        ' Answer 46 holds the job number and description in one string; it is read
                        ' twice, once for each part.
                        If answersNode("46") IsNot Nothing AndAlso answersNode("46")("answer") IsNot Nothing Then
                            JobDescription = answersNode("46")("answer").ToString
                        End If
                    End If


                    If answersNode IsNot Nothing Then
                        If answersNode("46") IsNot Nothing AndAlso answersNode("46")("answer") IsNot Nothing Then
                            JobNumber = answersNode("46")("answer").ToString
                        End If
                    End If
                    ' The job number is the text before the first space. Example: "J123 - Pipe
                    ' repair" gives "J123". An empty answer gives "".
                    JobNumber = JobNumber.Split(" ")(0)
                    ' Replace removes every occurrence of the job number, not just the leading
                    ' one. Example: "J123 - Pipe repair" becomes " - Pipe repair", which Trim
                    ' makes "- Pipe repair". Without a job number the description is only trimmed.
                    JobDescription = If(JobNumber.Length > 0, JobDescription.Replace(JobNumber, ""), JobDescription).Trim 'remove job number
                    ' Drops the separator dash left after removing the number, so the example ends
                    ' as "Pipe repair".
                    If JobDescription.StartsWith("-") Then
                        JobDescription = JobDescription.Substring(1).Trim
                    End If

                    workSheet.Cells("C3").Value = JobDescription.Trim
                    workSheet.Cells("C4").Value = JobNumber.Trim


                    ' When answer 67 is absent, C5 is set to "" explicitly, which clears any
                    ' template text in that cell.
                    If answersNode IsNot Nothing AndAlso answersNode("67") IsNot Nothing AndAlso answersNode("67")("answer") IsNot Nothing Then
                        workSheet.Cells("C5").Value = answersNode("67")("answer").ToString
                    Else
                        workSheet.Cells("C5").Value = ""
                    End If


                    If answersNode IsNot Nothing Then
                        ' prettyFormat is used instead of answer because the docket date is later
                        ' parsed from this exact string as dd-MM-yyyy.
                        If answersNode("19") IsNot Nothing AndAlso answersNode("19")("prettyFormat") IsNot Nothing Then
                            BookingDateString = answersNode("19")("prettyFormat").ToString
                        End If
                    End If

                    ' If answer 19 is missing, this stays "" and the ParseExact after EndUpdate
                    ' throws. The run then ends in the outer Catch before any docket is created.
                    workSheet.Cells("C6").Value = BookingDateString


                    Dim OperatorCode As String = ""
                    If answersNode IsNot Nothing Then
                        If answersNode("56") IsNot Nothing AndAlso answersNode("56")("answer") IsNot Nothing Then
                            OperatorCode = answersNode("56")("answer").ToString
                        End If
                    End If

                    workSheet.Cells("I3").Value = OperatorCode

                    Dim JobName As String = ""
                    If answersNode IsNot Nothing Then
                        If answersNode("21") IsNot Nothing AndAlso answersNode("21")("answer") IsNot Nothing Then
                            JobName = answersNode("21")("answer").ToString
                        End If
                    End If

                    workSheet.Cells("I4").Value = JobName


                    ' MBO is written to I5 and also passed to createJobAndDocket as the customer
                    ' order number.
                    Dim MBO As String = ""
                    If answersNode IsNot Nothing Then
                        If answersNode("22") IsNot Nothing AndAlso answersNode("22")("answer") IsNot Nothing Then
                            MBO = answersNode("22")("answer").ToString
                        End If
                    End If

                    workSheet.Cells("I5").Value = MBO

                    ' Location is written to A8 and also passed to createJobAndDocket as the
                    ' notes.
                    Dim Location As String = ""
                    If answersNode IsNot Nothing Then
                        If answersNode("25") IsNot Nothing AndAlso answersNode("25")("answer") IsNot Nothing Then
                            Location = answersNode("25")("answer").ToString
                        End If
                    End If

                    workSheet.Cells("A8").Value = Location

                    ' Labour lines are joined into one string for the stored procedure: each entry
                    ' is "name@@@hours$$$clientCode" and entries are separated by "###".
                    Dim LabourList As String = ""
                    'Process Labour Response

                    Dim OtherTravel As Decimal = Decimal.Zero

                    Dim timeSheetResponse As String
                    Dim timeSheetResponseJSON As String
                    Dim timeSheetJsonArray As JArray
                    Dim rowIndex As Integer


                    If answersNode IsNot Nothing Then
                        If answersNode("49") IsNot Nothing AndAlso answersNode("49")("answer") IsNot Nothing Then
                            ' Answer 49 is itself a JSON array stored as text, so it needs a
                            ' second parse; bad JSON here throws to the outer Catch.
                            timeSheetResponse = answersNode("49")("answer").ToString
                            If timeSheetResponse IsNot Nothing AndAlso timeSheetResponse.Length > 0 Then
                                timeSheetResponseJSON = timeSheetResponse

                                timeSheetJsonArray = JArray.Parse(timeSheetResponseJSON)
                                If timeSheetJsonArray IsNot Nothing Then
                                    ' Labour rows start at sheet row 19 and take one row per array
                                    ' entry, whether or not the entry has any fields.
                                    rowIndex = 19
                                    Dim timeSheetTextBookingTypeName As String = ""

                                    Dim TotalHoursWorked As Decimal
                                    Dim BreaksHours As Decimal
                                    Dim TravelHours As Decimal
                                    Dim EnteredTravelHours As Decimal = Decimal.Zero

                                    Dim clientCode As String = ""
                                    Dim OperatorName As String = ""
                                    For i = 0 To timeSheetJsonArray.Count - 1
                                        ' Reset per entry so a row without "Worker Type" does not
                                        ' inherit the previous row's label.
                                        timeSheetTextBookingTypeName = ""
                                        If timeSheetJsonArray(i)("Worker Type") IsNot Nothing Then
                                            timeSheetTextBookingTypeName = timeSheetJsonArray(i)("Worker Type").ToString
                                            workSheet.Cells("A" & rowIndex).Value = timeSheetJsonArray(i)("Worker Type").ToString()
                                        End If
                                        If timeSheetJsonArray(i)("Employee") IsNot Nothing Then
                                            ' OperatorName is not reset per entry. A row without
                                            ' "Employee" keeps the previous row's name, so it can
                                            ' add a second timesheet for that person.
                                            OperatorName = timeSheetJsonArray(i)("Employee").ToString.Trim
                                            ' Label is "WorkerType (Employee)" when both exist,
                                            ' otherwise whichever one is present, otherwise "".
                                            If timeSheetTextBookingTypeName.Length > 0 Then
                                                timeSheetTextBookingTypeName = timeSheetTextBookingTypeName & " (" & timeSheetJsonArray(i)("Employee").ToString & ")"
                                            Else
                                                timeSheetTextBookingTypeName = timeSheetJsonArray(i)("Employee").ToString
                                            End If
                                            workSheet.Cells("D" & rowIndex).Value = timeSheetJsonArray(i)("Employee").ToString()
                                        End If
                                        ' The numeric values are reset per entry so missing or
                                        ' unparsable fields count as zero rather than carrying
                                        ' over.
                                        TotalHoursWorked = Decimal.Zero
                                        BreaksHours = Decimal.Zero
                                        TravelHours = Decimal.Zero
                                        EnteredTravelHours = Decimal.Zero
                                        clientCode = ""

                                        If timeSheetJsonArray(i)("Total Hours") IsNot Nothing Then
                                            ' TryParse leaves zero on text that is not a number.
                                            ' The raw text still goes to column F, so the sheet
                                            ' and the totals can differ.
                                            Decimal.TryParse(timeSheetJsonArray(i)("Total Hours").ToString, TotalHoursWorked)
                                            workSheet.Cells("F" & rowIndex).Value = timeSheetJsonArray(i)("Total Hours").ToString()
                                        End If


                                        If timeSheetJsonArray(i)("Breaks (hours)") IsNot Nothing Then
                                            Decimal.TryParse(timeSheetJsonArray(i)("Breaks (hours)").ToString, BreaksHours)
                                            workSheet.Cells("H" & rowIndex).Value = timeSheetJsonArray(i)("Breaks (hours)").ToString()
                                        End If


                                        If timeSheetJsonArray(i)("Travel (hours)") IsNot Nothing Then
                                            Decimal.TryParse(timeSheetJsonArray(i)("Travel (hours)").ToString, TravelHours)
                                            ' The travel figure as entered is kept for the
                                            ' timesheet, while the sheet and the total use the
                                            ' adjusted value.
                                            EnteredTravelHours = TravelHours
                                            TravelHours = Decimal.Subtract(TravelHours, 1)

                                            If TravelHours < Decimal.Zero Then
                                                TravelHours = Decimal.Zero
                                            End If

                                            workSheet.Cells("I" & rowIndex).Value = TravelHours.ToString()
                                            OtherTravel = Decimal.Add(OtherTravel, TravelHours)
                                        End If

                                        If timeSheetJsonArray(i)("Client Code") IsNot Nothing Then
                                            clientCode = timeSheetJsonArray(i)("Client Code").ToString.Trim
                                            workSheet.Cells("J" & rowIndex).Value = clientCode
                                        End If


                                        If LabourList.Length > 0 Then
                                            ' Hours sent per line are total minus breaks. Example:
                                            ' Total Hours 9 and Breaks 0.5 give
                                            ' "label@@@8.5$$$code". Decimal formatting follows the
                                            ' current culture.
                                            LabourList = LabourList & "###" & String.Format("{0}@@@{1}$$${2}", timeSheetTextBookingTypeName, (Decimal.Subtract(TotalHoursWorked, BreaksHours)), clientCode)
                                        Else
                                            LabourList = String.Format("{0}@@@{1}$$${2}", timeSheetTextBookingTypeName, (Decimal.Subtract(TotalHoursWorked, BreaksHours)), clientCode)
                                        End If

                                        ' Only entries with an employee name become timesheet
                                        ' records. Those records are written later, and only when
                                        ' a new job is created.
                                        If OperatorName.Length > 0 Then
                                            Dim employeeTimeSheet As TimeSheetFromFormData = New TimeSheetFromFormData()
                                            employeeTimeSheet.EmployeeName = OperatorName
                                            employeeTimeSheet.Hours = TotalHoursWorked
                                            employeeTimeSheet.Breaks = BreaksHours
                                            employeeTimeSheet.Travel = EnteredTravelHours
                                            timeSheets.Add(employeeTimeSheet)
                                        End If

                                        ' Advances even for entries that wrote nothing, so the
                                        ' sheet row always matches the array position.
                                        rowIndex = rowIndex + 1
                                    Next

                                End If
                            End If
                        End If
                    End If

                    'Process Equipment Response

                    Dim EquipmentList As String = ""
                    Dim rowIndex2 As Integer
                    If answersNode IsNot Nothing Then
                        ' Answer 28 is a JSON array stored as text, parsed the same way as the
                        ' labour answer.
                        If answersNode("28") IsNot Nothing AndAlso answersNode("28")("answer") IsNot Nothing Then
                            Dim equipmentResponse As String = answersNode("28")("answer").ToString
                            If equipmentResponse IsNot Nothing AndAlso equipmentResponse.Length > 0 Then
                                Dim equipmentResponseJSON As String = equipmentResponse
                                Dim equipmentJsonArray As JArray = JArray.Parse(equipmentResponseJSON)
                                If equipmentJsonArray IsNot Nothing Then
                                    ' Equipment fills rows from 32, three items per row across
                                    ' columns A, D and H.
                                    rowIndex2 = 32

                                    ' 0, 1 or 2 selects column A, D or H for the next item. It
                                    ' resets to 0 when the row is full.
                                    Dim ColumnCounter As Integer = 0
                                    Dim quantity As Decimal

                                    Dim equipmentName As String = ""

                                    For i = 0 To equipmentJsonArray.Count - 1
                                        ' Entries without a dropdown value are skipped and do not
                                        ' use up a column slot.
                                        If equipmentJsonArray(i)("Dropdown") IsNot Nothing AndAlso equipmentJsonArray(i)("Dropdown").ToString.Length > 0 Then
                                            Dim equipmentLineText As String = equipmentJsonArray(i)("Dropdown").ToString
                                            equipmentName = equipmentLineText



                                            quantity = Decimal.Zero
                                            If equipmentJsonArray(i)("Quantity") IsNot Nothing AndAlso equipmentJsonArray(i)("Quantity").ToString.Length > 0 Then
                                                Decimal.TryParse(equipmentJsonArray(i)("Quantity").ToString, quantity)
                                                ' The cell text gets " x quantity" using the raw
                                                ' quantity text. The list sent to the database uses
                                                ' the parsed decimal, which is 0 when the text is
                                                ' not a number.
                                                equipmentLineText = String.Format("{0} x {1}", equipmentLineText, equipmentJsonArray(i)("Quantity"))
                                            End If

                                            If ColumnCounter = 0 Then
                                                workSheet.Cells("A" & rowIndex2).Value = equipmentLineText
                                                ColumnCounter = ColumnCounter + 1
                                            ElseIf ColumnCounter = 1 Then
                                                workSheet.Cells("D" & rowIndex2).Value = equipmentLineText
                                                ColumnCounter = ColumnCounter + 1
                                            Else
                                                workSheet.Cells("H" & rowIndex2).Value = equipmentLineText
                                                ColumnCounter = ColumnCounter + 1
                                            End If


                                            If EquipmentList.Length > 0 Then
                                                ' Equipment list entries are "name@@@quantity",
                                                ' joined with "###".
                                                EquipmentList = EquipmentList & "###" & String.Format("{0}@@@{1}", equipmentName, quantity)
                                            Else
                                                EquipmentList = String.Format("{0}@@@{1}", equipmentName, quantity)
                                            End If


                                        End If

                                        ' Example with four named items: A32, D32, H32, then the
                                        ' counter reaches 3, the row moves to 33 and the fourth
                                        ' item goes to A33.
                                        If ColumnCounter >= 3 Then
                                            rowIndex2 = rowIndex2 + 1
                                            ColumnCounter = 0
                                        End If

                                    Next

                                End If
                            End If
                        End If
                    End If


                    ' Miscellaneous items are also joined as "name@@@quantity" entries separated
                    ' by "###".
                    Dim MisList As String = ""
                    'process MIS response

                    If answersNode IsNot Nothing Then
                        If answersNode("52") IsNot Nothing AndAlso answersNode("52")("answer") IsNot Nothing Then
                            Dim misResponseJSON As String = answersNode("52")("answer").ToString
                            If misResponseJSON IsNot Nothing AndAlso misResponseJSON.Length > 0 Then
                                ' Answer 52 is a JSON array stored as text; each entry fills one
                                ' row from 37, with the item in column A and the quantity in
                                ' column H.
                                Dim MisJsonArray As JArray = JArray.Parse(misResponseJSON)
                                If MisJsonArray IsNot Nothing Then
                                    Dim rowIndex3 = 37
                                    Dim miqQuantity As Decimal
                                    Dim misName As String = ""
                                    For i = 0 To MisJsonArray.Count - 1
                                        ' Reset per entry so an entry without "Item" is left out
                                        ' of MisList, though its quantity still goes on the sheet.
                                        misName = ""
                                        miqQuantity = Decimal.Zero
                                        If MisJsonArray(i)("Item") IsNot Nothing Then
                                            misName = MisJsonArray(i)("Item").ToString
                                            workSheet.Cells("A" & rowIndex3).Value = misName
                                        End If

                                        If MisJsonArray(i)("Quantity") IsNot Nothing Then
                                            Decimal.TryParse(MisJsonArray(i)("Quantity").ToString, miqQuantity)
                                            workSheet.Cells("H" & rowIndex3).Value = MisJsonArray(i)("Quantity").ToString()
                                        End If

                                        ' Only named items are sent to the database. The sheet row
                                        ' advances for every entry, so unnamed ones leave a row
                                        ' with only a quantity.
                                        If misName.Length > 0 Then
                                            If MisList.Length > 0 Then
                                                MisList = MisList & "###" & String.Format("{0}@@@{1}", misName, miqQuantity)
                                            Else
                                                MisList = String.Format("{0}@@@{1}", misName, miqQuantity)
                                            End If
                                        End If

                                        rowIndex3 = rowIndex3 + 1
                                    Next
                                End If
                            End If
                        End If
                    End If


                    ' The finish-by answer goes to D43 and is also the value createJobAndDocket
                    ' receives as its OperatorName argument.
                    Dim FinishByTime As String = ""
                    If answersNode IsNot Nothing Then
                        If answersNode("66") IsNot Nothing AndAlso answersNode("66")("answer") IsNot Nothing Then
                            FinishByTime = answersNode("66")("answer").ToString
                        End If
                    End If

                    workSheet.Cells("D43").Value = FinishByTime

                    Dim DateSigned As String = ""
                    If answersNode IsNot Nothing Then
                        ' The signing date is shown as the form formats it and is not parsed.
                        If answersNode("35") IsNot Nothing AndAlso answersNode("35")("prettyFormat") IsNot Nothing Then
                            DateSigned = answersNode("35")("prettyFormat").ToString
                        End If
                    End If

                    workSheet.Cells("D44").Value = DateSigned

                    Dim OperatorSignature1 As String = ""
                    If answersNode IsNot Nothing Then
                        If answersNode("32") IsNot Nothing AndAlso answersNode("32")("answer") IsNot Nothing Then
                            OperatorSignature1 = answersNode("32")("answer").ToString

                            ' A value starting with "http" is treated as an image URL. The image
                            ' is downloaded into the temp folder and placed over G43. Any other
                            ' value is written to the cell as text.
                            If OperatorSignature1.Length > 0 AndAlso OperatorSignature1.StartsWith("http") Then
                                ' A GUID in the file name keeps repeated or concurrent runs from
                                ' writing to the same temp image file.
                                Dim Basic_Image As SpreadsheetImageSource = SpreadsheetImageSource.FromFile(getImgFrmUrl(OperatorSignature1, "Signature2" & System.Guid.NewGuid.ToString, tmpPath))

                                ' White fill keeps the template's cell colour from showing behind
                                ' the signature picture.
                                workSheet.Cells("G43").FillColor = Color.White
                                Dim pict As Picture
                                pict = workSheet.Pictures.AddPicture(Basic_Image, workSheet.Cells("G43"))
                                ' Fixed picture height of 80 so a large downloaded image does not
                                ' cover the rows below; the width is left to the library.
                                pict.Height = 80
                            Else
                                workSheet.Cells("G43").Value = OperatorSignature1
                            End If

                        End If
                    End If


                    Dim OperatorSignature2 As String = ""
                    If answersNode IsNot Nothing Then
                        If answersNode("36") IsNot Nothing AndAlso answersNode("36")("answer") IsNot Nothing Then
                            OperatorSignature2 = answersNode("36")("answer").ToString
                            If OperatorSignature2.Length > 0 AndAlso OperatorSignature2.StartsWith("http") Then
                                ' Same handling as the first signature, but for answer 36 and cell
                                ' G44.
                                Dim Basic_Image As SpreadsheetImageSource = SpreadsheetImageSource.FromFile(getImgFrmUrl(OperatorSignature2, "Signature1" & System.Guid.NewGuid.ToString, tmpPath))

                                workSheet.Cells("G44").FillColor = Color.White
                                Dim pict As Picture
                                pict = workSheet.Pictures.AddPicture(Basic_Image, workSheet.Cells("G44"))
                                pict.Height = 80
                            Else
                                workSheet.Cells("G44").Value = OperatorSignature2
                            End If

                        End If
                    End If


                    ' All form data is now in the sheet; only the docket number in J1 is added
                    ' later.
                    book.EndUpdate()


                    ' Fails with a FormatException unless the date text is exactly two-digit day,
                    ' two-digit month and four-digit year separated by dashes. The day is read
                    ' before the month whatever the server culture.
                    Dim DocketDate As Date = Date.ParseExact(BookingDateString, "dd-MM-yyyy", CultureInfo.InvariantCulture)
                    Dim DocketNumber As String = ""


                    ' An existing booking reuses the first docket found for it, and no new job is
                    ' created. When that booking has no docket the number stays "" and no PDF is
                    ' produced.
                    If BookingID > 0 Then
                        Dim docketList As List(Of Docket) = DocketExtended.Docket_SelectDocketBy_BookingID(BookingID)
                        If docketList.Count > 0 Then
                            DocketNumber = docketList(0).DocketNum
                        End If
                    Else

                        ' Arguments are passed by position: the finish-by answer fills
                        ' OperatorName, Location fills Notes and MBO fills CustomerOrderNumber. A
                        ' failure inside returns "" and the run ends without a PDF.
                        DocketNumber = createJobAndDocket(JobNumber, FinishByTime, DocketDate, Location, LabourList, EquipmentList, MisList, OtherTravel, MBO)

                    End If


                    If DocketNumber.Length > 0 Then
                        ' The docket number exists only after the database step, so it is written
                        ' last, after the first EndUpdate.
                        workSheet.Cells("J1").Value = DocketNumber
                        book.EndUpdate()


                        ' Welds are saved under the docket number in both branches. For a reused
                        ' booking they are added again on every run.
                        saveAPPSWELDS(answersNode, DocketNumber)

                        ' Timesheets are only created together with a new job, so reprocessing an
                        ' existing booking does not duplicate them.
                        If BookingID <= 0 Then
                            createTimeSheets(DocketDate, timeSheets, JobNumber)
                        End If


                        ' The PDF name is built from form text. A job number containing a path
                        ' separator would place the file outside the temp folder, and the check
                        ' below then aborts the run.
                        finalPdfFile = Path.Combine(tmpPath, String.Format("{0} - APPS Dayworks - {1} - {2}.pdf", BookingDateString, JobNumber, DocketNumber))
                        If Not IsPathInsideFolder(tmpPath, finalPdfFile) Then Throw New Exception("Invalid file name:" & finalPdfFile)

                        ' An earlier PDF for the same date, job and docket is replaced.
                        If File.Exists(finalPdfFile) Then File.Delete(finalPdfFile)

                        book.ExportToPdf(finalPdfFile)

                        ' Only a PDF that really exists continues to the email, archive copy and
                        ' submission update.
                        If File.Exists(finalPdfFile) Then

                            Dim outputFilePath As String = ""


                            Dim FilesList As List(Of String)

                            Dim EmailSubject As String
                            Dim DestinationDirectory As String


                            ' A failed attachment download must not stop the docket. The error is
                            ' swallowed and the email goes out with the PDF alone.
                            Try
                                outputFilePath = downloadAttachmentFiles(FormID, FormSubmissionID)
                            Catch ex As Exception
                                outputFilePath = ""
                            End Try
                            EmailSubject = String.Format("Northgate Pipelines - Day Works Report - {0} - {1} - {2}", BookingDateString, JobNumber, DocketNumber)

                            FilesList = New List(Of String)
                            If finalPdfFile IsNot Nothing AndAlso finalPdfFile.Length > 0 AndAlso File.Exists(finalPdfFile) Then
                                FilesList.Add(finalPdfFile)
                            End If
                            ' The zip is attached only when the download produced one. A
                            ' submission without uploads returns "" and is skipped.
                            If outputFilePath.Length > 0 AndAlso File.Exists(outputFilePath) Then
                                FilesList.Add(outputFilePath)

                            End If

                            ' No email is sent when the alert address setting is empty; the run
                            ' still continues to the archive copy.
                            sendEmailSolmetia(FilesList.ToArray, EmailSubject, JobNumber)

                            ' The zip lives only for the email; a failure to delete it is ignored.
                            If outputFilePath.Length > 0 AndAlso File.Exists(outputFilePath) Then
                                Try
                                    File.Delete(outputFilePath)
                                Catch ex As Exception

                                End Try

                            End If


                            ' The archive folder comes from the DayWorksFolder app setting, with a
                            ' fixed path used when the setting is absent.
                            Dim DayWorksFolder As String = If(System.Configuration.ConfigurationManager.AppSettings("DayWorksFolder"), "P:\SOLMETIA\APP455\DayWorks\")
                            DestinationDirectory = Path.Combine(DayWorksFolder, String.Format("{0} - APPS Dayworks - {1} - {2}.pdf", BookingDateString, JobNumber, DocketNumber))
                            ' The same file-name check as for the temp PDF. A name that would land
                            ' outside the archive folder or in a subfolder throws before any copy.
                            If Not IsPathInsideFolder(DayWorksFolder, DestinationDirectory) Then Throw New Exception("Invalid file name:" & DestinationDirectory)

                            Dim userListFileExists As Boolean = File.Exists(DestinationDirectory)
                            ' An existing archive file is left as it is. Reprocessing the same
                            ' docket does not overwrite the first copy, even though the copy call
                            ' allows overwrite.
                            If Not userListFileExists Then
                                File.Copy(finalPdfFile, DestinationDirectory, True)
                            End If


                            ' The submission is marked as processed only after the PDF, email and
                            ' archive steps. An exception earlier leaves it unmarked.
                            updateJobForm(FormSubmissionID)
                            ' The temp PDF is not deleted, so the caller can use the returned
                            ' path.
                            Return finalPdfFile

                        End If
                    Else
                        'JOB WAS NOT CREATED
                        book.EndUpdate()

                    End If


                End Using

            End If

            ' Reached when the JSON root is null, no docket number was found or the PDF export
            ' left no file.
            Return String.Empty
        Catch ex As Exception
            LogError.Write("CreateDocketFromFormData ERROR :: " & ex.Message & vbNewLine &
                           ex.StackTrace, ex)

            ' Callers get the full exception text in place of a path, so a non-empty result is not
            ' always a file path.
            Return ex.ToString
        End Try
    End Function

    ''' <summary>
    ''' Downloads the files uploaded with one form submission (the form API's file list, filtered
    ''' by submission) into one zip in the temp folder and returns its path; "" when there are none.
    ''' The API address and key come from the JotFormURL and JotFormAPIKey app settings.
    ''' </summary>
    Private Shared Function downloadAttachmentFiles(ByVal FormID As String, ByVal FormSubmissionID As String) As String
        ' Without an API key the method returns "" at once, and the email carries only the PDF.
        Dim apiKey As String = System.Configuration.ConfigurationManager.AppSettings("JotFormAPIKey")
        If String.IsNullOrEmpty(apiKey) Then Return ""
        Dim apiUrl As String = If(System.Configuration.ConfigurationManager.AppSettings("JotFormURL"), "https://api.jotform.com")
        ' The download folder and the zip are named after the submission ID inside the temp
        ' folder, so each submission has its own zip path.
        Dim folder As String = Path.Combine(getTMPFolder(), FormSubmissionID)
        Dim zipPath As String = folder & ".zip"
        Using client As New WebClient()
            ' Adds TLS 1.2 to the protocols already enabled, process-wide, without removing the
            ' others.
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12
            Dim response = Newtonsoft.Json.JsonConvert.DeserializeObject(Of JotAttachmentResponse)(client.DownloadString(String.Format("{0}/form/{1}/files?apiKey={2}", apiUrl.TrimEnd("/"c), FormID, apiKey)))
            If response Is Nothing OrElse response.content Is Nothing Then Return ""
            ' The API returns the files of the whole form, so only entries belonging to this
            ' submission are kept.
            Dim files = response.content.Where(Function(f) f.submission_id = FormSubmissionID).ToList()
            If files.Count = 0 Then Return ""
            Directory.CreateDirectory(folder)
            For Each f In files
                ' Path.GetFileName keeps only the last part of each stored name, so every file
                ' lands directly in the submission folder. Files with the same name overwrite each
                ' other.
                client.DownloadFile(f.url, Path.Combine(folder, Path.GetFileName(f.name)))
            Next
        End Using
        ' An old zip from an earlier run would make CreateFromDirectory throw, so it is removed
        ' first.
        If File.Exists(zipPath) Then File.Delete(zipPath)
        IO.Compression.ZipFile.CreateFromDirectory(folder, zipPath)
        ' The unzipped folder is removed and only the zip stays until the caller deletes it after
        ' sending.
        Directory.Delete(folder, True)
        Return zipPath
    End Function

    ''' <summary>
    ''' Sends the day-works files to the web docket alert address (webSetting.DocketAlertEmailTo);
    ''' nothing is sent when that address is empty.
    ''' </summary>
    Private Shared Sub sendEmailSolmetia(ByVal Files() As String, ByVal EmailSubject As String, ByVal JobNumber As String)
        ' Settings are read from the row with ID 1.
        Dim setting As webSetting = webSetting.SelectwebSetting(1)
        If setting Is Nothing OrElse String.IsNullOrWhiteSpace(setting.DocketAlertEmailTo) Then Return
        ' The body names the job number; the files are passed as attachments.
        EmailUtils.SendEmail(String.Format("Day works report for job {0} attached.", JobNumber), setting.DocketAlertEmailTo, EmailSubject, Files:=Files)
    End Sub

    ''' <summary>
    ''' Marks the form submission as turned into a docket.
    ''' </summary>
    Private Shared Sub updateJobForm(ByVal FormSubmissionID As String)
        Dim param(0) As SqlParameter
        param(0) = New SqlParameter("@FormSubmissionID", SqlDbType.VarChar)
        param(0).Direction = ParameterDirection.Input
        param(0).Value = FormSubmissionID
        ' Runs after the PDF has been produced and archived; any exception goes up to the caller's
        ' outer Catch.
        SqlHelper.ExecuteNonQuery(_connectionString, CommandType.StoredProcedure, "Forms_Update_JobForm", param)
    End Sub

    ''' <summary>
    ''' True only when filePath, after resolving "." and "..", sits directly in folder (not in a
    ''' subfolder), compared without regard to case. Example: folder C:\tmp allows C:\tmp\a.pdf but
    ''' not C:\tmp\sub\a.pdf or C:\tmp\..\a.pdf. An empty folder means the current directory.
    ''' </summary>
    Private Shared Function IsPathInsideFolder(ByVal folder As String, ByVal filePath As String) As Boolean
        ' The trailing separator keeps a sibling such as C:\tmp2 from passing the prefix test for
        ' C:\tmp.
        Dim baseFull As String = Path.GetFullPath(If(String.IsNullOrEmpty(folder), ".", folder)).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim fileFull As String = Path.GetFullPath(filePath)
        Return fileFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase) AndAlso
            String.Equals(Path.GetDirectoryName(fileFull).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar, baseFull, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Writes one row per weld from answer 69 (a JSON array stored as text) against the docket
    ''' number. All errors are logged and never rethrown, so weld problems never stop the docket.
    ''' </summary>
    Private Shared Sub saveAPPSWELDS(answersNode As JObject, DocketNumber As String)
        Try
            If answersNode Is Nothing Then Exit Sub

            Dim cellNode As JObject = answersNode("69")
            If cellNode Is Nothing Then Exit Sub
            If cellNode("answer") Is Nothing Then Exit Sub

            Dim weldArray As JArray = JArray.Parse(cellNode("answer").ToString)
            If weldArray Is Nothing Then Exit Sub

            Dim j As JObject

            For i = 0 To weldArray.Count - 1
                j = weldArray(i)

                ' Rows missing any of pipe size, SDR, weld type or fitting type are skipped
                ' without logging.
                If j("Pipe Size") IsNot Nothing AndAlso j("SDR") IsNot Nothing AndAlso j("Weld Type") IsNot Nothing AndAlso j("Fitting Type") IsNot Nothing Then
                    ' A try per row, so one bad weld is logged and the others are still saved.
                    Try
                        Dim param(5) As SqlParameter
                        param(0) = New SqlParameter("@docketNum", SqlDbType.VarChar)
                        param(0).Direction = ParameterDirection.Input
                        param(0).Value = DocketNumber
                        '
                        param(1) = New SqlParameter("@pipeSize", SqlDbType.Int)
                        param(1).Direction = ParameterDirection.Input
                        ' The pipe size text is converted to an integer when the command runs.
                        ' Text that is not a whole number fails this row only.
                        param(1).Value = j("Pipe Size").ToString
                        '
                        Dim sdr As Decimal = Decimal.Zero
                        ' SDR text that is not a number is saved as 0 rather than skipping the
                        ' row.
                        Decimal.TryParse(j("SDR").ToString, sdr)
                        param(2) = New SqlParameter("@sdr", SqlDbType.Decimal)
                        param(2).Direction = ParameterDirection.Input
                        param(2).Value = sdr
                        '
                        param(3) = New SqlParameter("@weldType", SqlDbType.VarChar)
                        param(3).Direction = ParameterDirection.Input
                        param(3).Value = j("Weld Type").ToString
                        '
                        param(4) = New SqlParameter("@fittingType", SqlDbType.VarChar)
                        param(4).Direction = ParameterDirection.Input
                        param(4).Value = j("Fitting Type").ToString
                        '
                        Dim quantity As Integer = 0
                        ' Missing or non-numeric quantity is saved as 0.
                        If j("Quantity") IsNot Nothing Then Integer.TryParse(j("Quantity").ToString, quantity)
                        param(5) = New SqlParameter("@quantity", SqlDbType.Int)
                        param(5).Direction = ParameterDirection.Input
                        param(5).Value = quantity
                        '
                        SqlHelper.ExecuteNonQuery(_connectionString, CommandType.StoredProcedure, "save_APPSWelds", param)
                    Catch ex As Exception
                        LogError.Write(ex)
                    End Try

                End If
            Next
        Catch ex As Exception
            LogError.Write(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one timesheet per labour entry that had an employee name, with the booking date and
    ''' job number. A try per row, so one failure is logged and the rest continue.
    ''' </summary>
    Private Shared Sub createTimeSheets(bookingDate As Date, timesheets As List(Of TimeSheetFromFormData), projectNumber As String)
        For Each timeSheet In timesheets
            Try
                Dim param(5) As SqlParameter
                param(0) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
                param(0).Direction = ParameterDirection.Input
                param(0).Value = bookingDate
                '
                param(1) = New SqlParameter("@OperatorName", SqlDbType.VarChar)
                param(1).Direction = ParameterDirection.Input
                param(1).Value = timeSheet.EmployeeName
                '
                param(2) = New SqlParameter("@Hours", SqlDbType.Decimal)
                param(2).Direction = ParameterDirection.Input
                param(2).Value = timeSheet.Hours
                '
                param(3) = New SqlParameter("@Breaks", SqlDbType.Decimal)
                param(3).Direction = ParameterDirection.Input
                param(3).Value = timeSheet.Breaks
                '
                param(4) = New SqlParameter("@Project", SqlDbType.NVarChar)
                param(4).Direction = ParameterDirection.Input
                param(4).Value = projectNumber
                '
                param(5) = New SqlParameter("@Travel", SqlDbType.Decimal)
                param(5).Direction = ParameterDirection.Input
                ' Travel here is the figure as entered, not the value less the first hour used on
                ' the sheet and in the travel total.
                param(5).Value = timeSheet.Travel
                '
                SqlHelper.ExecuteNonQuery(_connectionString, CommandType.StoredProcedure, "spCreateTimeSheetFromFormData", param)
            Catch ex As Exception
                LogError.Write(ex)
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Downloads an image from a URL and saves it as DstntnPath\name plus the URL's extension.
    ''' Returns that path for the caller to load into the sheet. A GUID name is used when ImageName
    ''' is empty.
    ''' </summary>
    Public Shared Function getImgFrmUrl(ByVal url As String, Optional ByVal ImageName As String = "", Optional ByVal DstntnPath As String = "c:\") As String
        Dim strLocation As Object = DstntnPath & "\"

        Dim strImageName As Object = IIf(ImageName.Length = 0, System.Guid.NewGuid.ToString(), ImageName)

        ' The extension is taken from the URL text, so the saved file's name ends the way the URL
        ' ends.
        Dim strImageExt As Object = Path.GetExtension(url)

        Using webClient As New WebClient()
            ' Sets the process-wide protocol to TLS 1.2 only, replacing whatever was enabled
            ' before.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Dim data As Byte() = webClient.DownloadData(url)

            ' A file from an earlier run with the same name is removed before saving.
            If File.Exists(strLocation + strImageName & strImageExt) Then
                File.Delete(strLocation + strImageName & strImageExt)
            End If

            Using mem = New MemoryStream(data)
                ' Image.FromStream throws when the download is not a readable image. In
                ' CreateDocketFromFormData that ends the whole run.
                Using yourImage = System.Drawing.Image.FromStream(mem)
                    ' Both branches encode the image as PNG whatever the extension.
                    If strImageExt.ToLower = ".png" Then
                        yourImage.Save(strLocation + strImageName & strImageExt, System.Drawing.Imaging.ImageFormat.Png)
                    Else
                        yourImage.Save(strLocation + strImageName & strImageExt, System.Drawing.Imaging.ImageFormat.Png)
                    End If

                End Using
            End Using
        End Using

        Return strLocation & strImageName & strImageExt


    End Function

    ''' <summary>
    ''' Creates the job and docket in one stored procedure call from the form fields and the three
    ''' "###"-joined lists. Returns the DocketNumber column of the first result row. Returns "" when
    ''' there are no rows or on any exception, which is only logged.
    ''' </summary>
    Private Shared Function createJobAndDocket(projectNumber As String, OperatorName As String, BookingDate As Date, Notes As String, LabourList As String, EquipmentList As String, MisList As String, TotalTravel As Decimal, CustomerOrderNumber As String) As String
        Try
            ' Ten slots are declared but only nine parameters are filled; the last slot stays
            ' Nothing.
            Dim param(9) As SqlParameter
            param(0) = New SqlParameter("@projectNumber", SqlDbType.VarChar)
            param(0).Direction = ParameterDirection.Input
            ' Text values are trimmed, but the lists are sent as built.
            param(0).Value = projectNumber.Trim
            '
            param(1) = New SqlParameter("@OperatorName", SqlDbType.VarChar)
            param(1).Direction = ParameterDirection.Input
            param(1).Value = OperatorName.Trim
            '
            param(2) = New SqlParameter("@BookingDate", SqlDbType.DateTime)
            param(2).Direction = ParameterDirection.Input
            param(2).Value = BookingDate
            '
            param(3) = New SqlParameter("@Notes", SqlDbType.NVarChar)
            param(3).Direction = ParameterDirection.Input
            param(3).Value = Notes.Trim
            '
            param(4) = New SqlParameter("@LabourList", SqlDbType.VarChar)
            param(4).Direction = ParameterDirection.Input
            param(4).Value = LabourList
            '
            param(5) = New SqlParameter("@EquipmentList", SqlDbType.VarChar)
            param(5).Direction = ParameterDirection.Input
            param(5).Value = EquipmentList
            '
            param(6) = New SqlParameter("@MisList", SqlDbType.VarChar)
            param(6).Direction = ParameterDirection.Input
            param(6).Value = MisList
            '
            param(7) = New SqlParameter("@TotalTravel", SqlDbType.Decimal)
            param(7).Direction = ParameterDirection.Input
            param(7).Value = TotalTravel
            '
            param(8) = New SqlParameter("@CustomerOrderNumber", SqlDbType.VarChar, 40)
            param(8).Direction = ParameterDirection.Input
            param(8).Value = CustomerOrderNumber
            '
            Dim ds As DataSet
            ds = SqlHelper.ExecuteDataset(_connectionString, CommandType.StoredProcedure, "createJobAndDocketFromFormData", param)
            ' A procedure that returns no result set would make Tables(0) throw; that exception
            ' lands in the Catch below and "" is returned.
            If ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)("DocketNumber").ToString
            End If

        Catch ex As Exception
            LogError.Write(ex)
        End Try
        Return ""
    End Function

End Class
End Namespace
