' Turns a table of jobs into saved dockets for one docket month. CreateDocketsSilently walks each
' row and stops it at the first failing check: booking ID, customer, machine, then customer price.
' For a row that passes, it works out the date range to charge, builds docket items from stored
' message templates, saves the docket and then stamps the booking with its docket number.
' Recurring jobs are tracked through docketed recurrent booking records, so each new docket
' continues where the last one for the same series ended. Progress and failures go both to the
' sendResult callback and to the counts and entries of the shared result object, and rows are
' edited in place so the caller's table ends up holding the booking ID, start date and docket
' number actually used.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports LumenWorks.Framework.IO.Csv
Imports System.Windows.Forms
Imports Braletix.Library.Errors

Namespace DAL
    Partial Public Class DocketExtended

#Region "Private Functions"
        ''' <summary>
        ''' Reports whether the booking already carries an invoice number, and if so hands back its
        ''' invoice and docket numbers through the ByRef arguments. A missing booking or an empty
        ''' InvNum gives False and leaves both arguments untouched. An exception from the lookup is
        ''' swallowed and the function falls through to the Boolean default, False.
        ''' </summary>
        Private Shared Function JobInvoiced(ByVal BookingID As Integer, ByRef InvNum As String, ByRef DocketNum As String) As Boolean
            Try
                Dim objBooking As Booking = DAL.Booking.SelectBooking(BookingID)
                If Not objBooking Is Nothing Then
                    If objBooking.InvNum <> "" Then
                        InvNum = objBooking.InvNum
                        DocketNum = objBooking.DocketNum
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Same lookup as JobInvoiced, but the test is a non-empty DocketNum rather than InvNum.
        ''' Both numbers are still copied out on True. A missing booking, or an exception that is
        ''' swallowed, yields False.
        ''' </summary>
        Private Shared Function JobDocketed(ByVal BookingID As Integer, ByRef InvNum As String, ByRef DocketNum As String) As Boolean
            Try
                Dim objBooking As Booking = DAL.Booking.SelectBooking(BookingID)
                If Not objBooking Is Nothing Then
                    If objBooking.DocketNum <> "" Then
                        InvNum = objBooking.InvNum
                        DocketNum = objBooking.DocketNum
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Returns the stored booking date. When the booking is not found, or the lookup throws,
        ''' control falls through to the end and the Date default value is returned, so callers
        ''' cannot tell that case apart from a real date without checking for it.
        ''' </summary>
        Private Shared Function GetBookingDate(ByVal BookingID As Integer) As Date
            Try
                Dim objBooking As Booking = DAL.Booking.SelectBooking(BookingID)
                If Not objBooking Is Nothing Then
                    Return objBooking.BookingDate
                End If
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Confirms that the booking exists and has WorkCompleted set. Each failure follows the
        ''' same pattern used across this class: the message goes to sendResult, a
        ''' DocketProcessResult with ID -1 and success False is added, and NoOfJobsFailed goes up by
        ''' one.
        ''' </summary>
        Private Shared Function CheckJobWorkCompleted(ByVal bookingID As Integer, ByRef result As DocketSilentCreationProcessResult, ByVal sendResult As EventsClass.DelegateStatusEventHandler) As Boolean
            Dim errorMessage As String
            Try
                Dim bookingItem As Booking = DAL.Booking.SelectBooking(bookingID)
                If (bookingItem Is Nothing) Then
                    errorMessage = "Invalid job ID:" & bookingID
                    sendResult.Invoke(errorMessage)
                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(-1, errorMessage, False))
                    result.NoOfJobsFailed = result.NoOfJobsFailed + 1
                    Return False
                End If

                If Not bookingItem.WorkCompleted Then
                    errorMessage = "Job not set as work completed or off hired, job id:" & bookingID
                    sendResult.Invoke(errorMessage)
                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(-1, errorMessage, False))
                    result.NoOfJobsFailed = result.NoOfJobsFailed + 1
                    Return False
                End If

                Return True
            Catch csvEx As Exception
                ' Only logs here: no entry is added to result and the failed count is not raised,
                ' so a caller sees False without a matching failure record.
                Call LogError.Write("System error checking booking ID.", "Checking booking ID - operation was interrupted due to a system error.", "Please check the error below and try again.", csvEx, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                Return False
            End Try

        End Function
#End Region
#Region "Public Functions"
        ''' <summary>
        ''' Creates dockets for current or previous month depending on the type (Booking date/Work date). Returns true if completed with/without error.
        ''' </summary>
        ''' <param name="ds">Data in csv format.</param>
        ''' <param name="type">Booking or Work.</param>
        ''' <param name="result">Result of docket creation.</param>
        ''' <param name="sendResult">Processing event sent to the front end.</param>
        ''' <remarks>If an error is present, result.Result will be 0; otherwise, it will be 1.</remarks>
        Public Shared Function CreateDocketsSilently(ByVal MonthValue As Integer, ByVal YearValue As Integer, ByRef ds As DataSet, ByVal type As DataType, ByRef result As DocketSilentCreationProcessResult, ByVal sendResult As EventsClass.DelegateStatusEventHandler) As Boolean
            ' Everything after this point shares one Try, so any unexpected exception for any row
            ' ends the whole run. Rows that hit a known problem are recorded and skipped instead,
            ' and the loop goes on to the next row.
            Try
                ' With no dataset nothing is processed, result is not replaced, and the function
                ' still returns True.
                If Not ds Is Nothing Then
                    ' A fresh result object replaces whatever the caller passed in, so counts from
                    ' an earlier run never carry over.
                    result = New DocketSilentCreationProcessResult()
                    ' Every row of the first table counts as a job. Rows later skipped with
                    ' Continue For are counted here and in NoOfJobsProcessed, but in neither
                    ' NoOfJobsFailed nor NoOfDocketsCreated.
                    result.NoOfJobs = ds.Tables(0).Rows.Count
                    ' The three templates are read once before the loop and reused for every row;
                    ' an empty template makes the field helpers below fall back to plain names.
                    Dim machineMessage As String = SystemSettingsExtended.SelectDocketMessage(SystemSettingsExtended.DocketTemplate.Machine)
                    Dim attachmentMessage As String = SystemSettingsExtended.SelectDocketMessage(SystemSettingsExtended.DocketTemplate.MachineAttachment)
                    Dim dumpSiteMessage As String = SystemSettingsExtended.SelectDocketMessage(SystemSettingsExtended.DocketTemplate.DumpSite)
                    Dim bookingID As Integer
                    Dim processMessage As String = String.Empty
                    ' The customer, machine and price variables are declared once and overwritten
                    ' by the lookup helpers for each row. They are passed by reference, so each
                    ' row sees only what those helpers set for it.
                    Dim jobCustomer As Customer = Nothing
                    Dim jobMachine As Machine = Nothing
                    Dim machinePriceOpenHire As PriceList = Nothing
                    Dim machinePriceOffHire As PriceList = Nothing
                    Dim machinePricePush As PriceList = Nothing
                    Dim sumNoOfDays As Integer = 0
                    Dim sumNoOfWeeks As Integer = 0
                    Dim sumNoOfMonths As Integer = 0
                    ' firstID stays -1 for jobs that never reach the recurring branch; that value
                    ' is what the final recurrent insert receives for them.
                    Dim firstID As Integer = -1
                    Dim lastDocketedRecurrentBooking As DocketedRecurrentBooking = Nothing
                    Dim nextRecurrentBooking As Booking = Nothing

                    'Oct 2021 adding Internal Job Number
                    For Each row As DataRow In ds.Tables(0).Rows
                        ' Raised before any check, so it also counts rows that later fail or are
                        ' skipped.
                        result.NoOfJobsProcessed = result.NoOfJobsProcessed + 1
                        ' Reset on each row so that recurring state from the previous row cannot
                        ' steer the choice of recurrent insert near the end of the loop.
                        firstID = -1
                        lastDocketedRecurrentBooking = Nothing
                        nextRecurrentBooking = Nothing

                        ' Each helper in this chain records its own failure in result and
                        ' sendResult, as CheckBookingID shows, so the nested Ifs only need to stop
                        ' the row on False.
                        If CheckBookingID(row, bookingID, result, sendResult) Then
                            If GetCustomerDetails(row, bookingID, result, sendResult, jobCustomer) Then
                                If GetMachineDetails(row, bookingID, result, sendResult, jobMachine) Then
                                    ' The price lookup depends on the customer's price list and on
                                    ' the data type, and fills the open-hire, off-hire and push
                                    ' prices that item building uses later.
                                    If GetCustomerPrice(row, bookingID, result, sendResult, jobCustomer.PriceListID, type, machinePriceOpenHire, machinePriceOffHire, machinePricePush) Then
                                        Dim bookingStartDate As Date
                                        Dim bookingEndDate As Date
                                        Dim displayDateRange As Boolean = False
                                        Dim displayDateRangePhysicalTally As Boolean = False

                                        ' Simple path: a Booking-type row whose BookingDate and
                                        ' EndDate fall in the same calendar month, for example the
                                        ' 3rd and the 20th of March, is charged over exactly that
                                        ' range. Only the month numbers are compared, not the
                                        ' years. Work-type rows and rows that span months take the
                                        ' recurring branch below.
                                        If type = DataType.Booking AndAlso (Month(Date.Parse(row("BookingDate"))) = Month(Date.Parse(row("EndDate")))) Then
                                            bookingStartDate = Date.Parse(row("BookingDate"))
                                            bookingEndDate = Date.Parse(row("EndDate"))
                                        Else
                                            ' The recurring info gives the series' FirstID, and
                                            ' that ID keys the list of dockets already created for
                                            ' the series.
                                            Dim recurrentBooking As Data.DataSet = BookingRecurringExtended.GetRecurringBookingInfo(bookingID)
                                            If Not recurrentBooking Is Nothing Then
                                                ' Only the first row of the recurring info is read;
                                                ' if FirstID is not numeric, TryParse sets firstID
                                                ' to 0.
                                                Integer.TryParse(recurrentBooking.Tables(0).Rows(0)("FirstID"), firstID)
                                                'use firstID to find the last recurring docket created if any
                                                Dim listOfRecurrentBookings As List(Of DocketedRecurrentBooking) = DocketedRecurrentBookingExtended.SelectAllAsListDocketedRecurrentBookingByParentBookingID(firstID)
                                                ' No docket exists yet for this series, so the
                                                ' charge starts from the row's own StartDate and
                                                ' EndDate and is then clipped to the docket month.
                                                If listOfRecurrentBookings Is Nothing OrElse listOfRecurrentBookings.Count = 0 Then
                                                    bookingStartDate = Date.Parse(row("StartDate"))
                                                    bookingEndDate = Date.Parse(row("EndDate"))
                                                    ' A start in an earlier month is moved to the first
                                                    ' of the docket month, but only when the series'
                                                    ' first job already has a docket number. For
                                                    ' example, a StartDate in January with MonthValue 3
                                                    ' becomes the 1st of March. Only months are compared
                                                    ' here, and a skipped row adds no result entry.
                                                    If Month(bookingStartDate) < MonthValue Then
                                                        Dim firstJob As Booking = Booking.SelectBooking(firstID)
                                                        If firstJob Is Nothing OrElse String.IsNullOrEmpty(firstJob.DocketNum) Then
                                                            'if the first job has no docket number, the date range will start from the first job date, and so any subsequent jobs can be docketed, better this way than docketed erroneous image number
                                                            Continue For
                                                        Else
                                                            ' The text is built from the current culture's month
                                                            ' name, which Date.Parse reads back in that same
                                                            ' culture.
                                                            bookingStartDate = Date.Parse("01 " & MonthName(MonthValue) & " " & YearValue)
                                                        End If
                                                    End If

                                                    ' Clips an end that runs past the docket month: an
                                                    ' end in May with MonthValue 3 becomes the last day
                                                    ' of March. The year test catches the turn of the
                                                    ' year, where an end in January of the following
                                                    ' year with MonthValue 12 passes on YearValue alone.
                                                    If Month(bookingEndDate) > MonthValue Or Year(bookingEndDate) > YearValue Then
                                                        'there was an ending date for the recurring job and the enddate is for a different month, need to set the end date to the last day of the month/current docket month
                                                        bookingEndDate = Utils.GetLastDayOfMonth(bookingStartDate)
                                                        'this will be used to calculate the days/weeks/months to print on the docket for recurring jobs where the enddate was specified
                                                        displayDateRange = True
                                                        ' The physical-tally flag is not used for the day
                                                        ' count; it is passed on to the booking update once
                                                        ' the docket has been saved.
                                                        displayDateRangePhysicalTally = True
                                                    End If
                                                Else
                                                    'we need to use the actual start date of the period (second part of the job) as the first part could have covered the current month
                                                    bookingStartDate = Date.Parse(row("BookingDate"))
                                                    'only when the start date is outside the docket month, continue from the last docketed item
                                                    If Month(bookingStartDate) <> MonthValue Then
                                                        ' Element 0 of the list is taken as the most recent
                                                        ' docket for the series, so the select must return
                                                        ' newest first.
                                                        lastDocketedRecurrentBooking = listOfRecurrentBookings(0)
                                                        'if the last docket job has been created out of image because of client date ranges, the starting image number will be that suitable image and bookingStartDate
                                                        If lastDocketedRecurrentBooking.StartBookingID <> Integer.Parse(lastDocketedRecurrentBooking.DocketNum) Then
                                                            ' The booking that follows the last docketed end
                                                            ' booking becomes both the new start and the
                                                            ' bookingID that later serves as the docket number.
                                                            nextRecurrentBooking = BookingRecurringExtended.GetNextBooking(lastDocketedRecurrentBooking.EndBookingID)
                                                            If Not nextRecurrentBooking Is Nothing Then
                                                                bookingStartDate = nextRecurrentBooking.BookingDate
                                                                bookingID = nextRecurrentBooking.BookingID
                                                                ' A next booking dated before the docket month means
                                                                ' the charge reaches back into an earlier month, so
                                                                ' the range is shown on the docket.
                                                                If Month(bookingStartDate) < MonthValue Then
                                                                    'the next booking date is in an earlier month, set the first part of the range
                                                                    displayDateRange = True
                                                                    displayDateRangePhysicalTally = True
                                                                End If
                                                            Else
                                                                ' Without a next booking, the charge restarts from
                                                                ' the last entry's start date, and bookingID is set
                                                                ' one past that entry's end booking ID.
                                                                bookingStartDate = lastDocketedRecurrentBooking.StartDate
                                                                'if there is no next booking, then this docketed recurrent booking should be ended with the end date of the recurrent booking, which will be obtained below
                                                                bookingID = lastDocketedRecurrentBooking.EndBookingID + 1
                                                            End If
                                                            ' Both the next-booking and the no-next-booking
                                                            ' cases take their end date from the row and clip it
                                                            ' in the same way.
                                                            bookingEndDate = Date.Parse(row("EndDate"))
                                                            If Month(bookingEndDate) > MonthValue Or Year(bookingEndDate) > YearValue Then
                                                                'there was an ending date for the recurring job and the enddate is for a different month, need to set the end date to the last day of the month/current docket month
                                                                bookingEndDate = Utils.GetLastDayOfMonth(CDate("01 " & MonthName(MonthValue, True) & " " & YearValue.ToString()))
                                                                'this will be used to calculate the days/weeks/months to print on the docket for recurring jobs where the enddate was specified
                                                                displayDateRange = True
                                                                displayDateRangePhysicalTally = True
                                                            End If
                                                        Else
                                                            ' Continues the existing entry from its own start
                                                            ' date and booking, and writes both into the row
                                                            ' before the validity check, which receives the row.
                                                            bookingStartDate = lastDocketedRecurrentBooking.StartDate
                                                            bookingID = lastDocketedRecurrentBooking.StartBookingID

                                                            'sync up the table too, for the subsequent processes outside this CreateDocketsSilently method called from the application
                                                            'this is important because the table is passed “by reference.” This makes the changes that we make to the table available to the calling code.
                                                            row.BeginEdit()
                                                            row("BookingID") = bookingID
                                                            row("BookingDate") = bookingStartDate
                                                            row.EndEdit()
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' Only rows that pass this check go on. The row is then
                                        ' synced again with whichever bookingID and start date the
                                        ' branches above chose.
                                        If CheckIfBookingIsValidForDocketCreation(row, bookingID, result, sendResult) Then

                                            'sync up the table too, for the subsequent processes outside this CreateDocketsSilently method called from the application
                                            'this is important because the table is passed “by reference.” This makes the changes that we make to the table available to the calling code.
                                            row.BeginEdit()
                                            row("BookingID") = bookingID
                                            row("BookingDate") = bookingStartDate
                                            row.EndEdit()

                                            ' numOfDays and listOfDates are fresh for each row.
                                            ' The day, week and month sums and bookingEndDate are
                                            ' passed by reference and come back filled by the
                                            ' calculation.
                                            Dim numOfDays As Integer = 0
                                            Dim listOfDates As List(Of Date) = New List(Of Date)
                                            CalculateNumberOfDaysWeeksMonths(bookingStartDate, bookingEndDate, type, sumNoOfDays, sumNoOfWeeks, sumNoOfMonths, bookingID, bookingEndDate, displayDateRange, False, numOfDays, listOfDates)
                                            ' Days already covered by whole weeks are taken off
                                            ' the end. With 2 weeks and 3 days, the end moves back
                                            ' 3 days and the day count drops to 0. Because the
                                            ' condition uses Or, both sides are always evaluated.
                                            If (displayDateRange AndAlso sumNoOfMonths > 0) Or (sumNoOfWeeks > 0 AndAlso sumNoOfDays > 0) Then
                                                'if there are months and days, and if the end month is same as the print month, exclude the days from the hire calculation, as day(s) was already charged as part of week(s)
                                                bookingEndDate = DateAdd("d", -sumNoOfDays, bookingEndDate)
                                                sumNoOfDays = 0
                                            End If
                                            ' Months are folded into weeks at 4 weeks each, so 1
                                            ' month and 2 weeks becomes 6 weeks and 0 months; the
                                            ' item-building step then sees only weeks and days.
                                            If sumNoOfMonths > 0 Then
                                                sumNoOfWeeks = sumNoOfMonths * 4 + sumNoOfWeeks
                                                sumNoOfMonths = 0
                                            End If
                                            ' Each address column must hold a value. CStr of a
                                            ' DBNull value throws, which ends the whole run
                                            ' through the outer catch.
                                            Dim addressOnRow As String = ReturnJobAddress(CStr(row("StreetNum")), CStr(row("StreetName")), CStr(row("StreetType")), CStr(row("Suburb")))
                                            Dim siteAddressText As String = String.Empty
                                            Dim siteAddressID As Integer = -1
                                            Dim siteName As String = String.Empty
                                            ' SiteAddressID is optional. A null, non-numeric or
                                            ' non-positive value leaves the site text and site
                                            ' name empty, and only a positive ID is looked up.
                                            If Not row("SiteAddressID") Is Nothing AndAlso Not IsDBNull(row("SiteAddressID")) Then
                                                Integer.TryParse(row("SiteAddressID"), siteAddressID)
                                                If siteAddressID > 0 Then
                                                    Dim sa As SiteAddress = SiteAddress.SelectSiteAddress(siteAddressID)
                                                    If Not sa Is Nothing Then
                                                        siteAddressText = SiteAddressExtended.GetAddressFromEntity(sa)
                                                        siteName = sa.Name
                                                    End If
                                                End If
                                            End If
                                            ' The asset ID shown on the docket falls back to the
                                            ' literal N/A when the supplier machine has none.
                                            Dim assetId As String = BookingPickUpDelivery.SelectAsset_BySupplierMachineID(row("SupplierMachineID"))
                                            If String.IsNullOrEmpty(assetId) Then
                                                assetId = "N/A"
                                            End If
                                            Dim listOfDocketItems As List(Of DocketItem) = New List(Of DocketItem)()
                                            Dim InternalJobNo As String = ""
                                            ' Only positive booking IDs are looked up, and a
                                            ' failed lookup leaves the internal job number empty.
                                            If bookingID > 0 Then
                                                Try
                                                    InternalJobNo = Booking.SelectBooking(bookingID).InternalJobNumber
                                                Catch ex As Exception
                                                    'do nothing, the internal job number stays empty
                                                End Try
                                            End If
                                            ' The ElseIf chain runs its steps in a fixed order:
                                            ' build machine and attachment items, require at least
                                            ' one item, add dump materials, save the docket, then
                                            ' update the booking. Each step runs only if the one
                                            ' before it succeeded, and the first failure records
                                            ' its message, adds a failed entry under bookingID and
                                            ' raises NoOfJobsFailed.
                                            If Not AddMachineAndAttachmentsForAllPricesToDocketList(bookingID, bookingStartDate, bookingEndDate, addressOnRow, jobMachine, sumNoOfDays, sumNoOfWeeks, sumNoOfMonths, machineMessage, attachmentMessage, machinePriceOpenHire, machinePriceOffHire, machinePricePush, row, listOfDocketItems, sendResult, siteAddressText, assetId, siteName, displayDateRange, displayDateRangePhysicalTally, InternalJobNo, False) Then
                                                processMessage = "There was a problem and the docket item was not initialized."
                                                sendResult.Invoke("Job ID:" & bookingID & ". " & processMessage)
                                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, processMessage, False))
                                                result.NoOfJobsFailed = result.NoOfJobsFailed + 1
                                            ElseIf listOfDocketItems.Count = 0 Then
                                                processMessage = "The Machine [" & jobMachine.MachineName & "] does not contain any price information."
                                                sendResult.Invoke("Job ID:" & bookingID & ". " & processMessage)
                                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, processMessage, False))
                                                result.NoOfJobsFailed = result.NoOfJobsFailed + 1
                                            ElseIf Not AddDumpMaterialsToDocket(bookingID, bookingStartDate, bookingEndDate, dumpSiteMessage, listOfDocketItems, InternalJobNo) Then
                                                processMessage = "There was a problem and the dump site material was not added to the docket."
                                                sendResult.Invoke("Job ID:" & bookingID & ". " & processMessage)
                                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, processMessage, False))
                                                result.NoOfJobsFailed = result.NoOfJobsFailed + 1
                                            ElseIf Not AddDocketToDatabase(bookingID, listOfDocketItems, result, sendResult, jobCustomer.CustomerID, jobCustomer.PriceListID, False) Then
                                                processMessage = "There was a problem and the docket was not added."
                                                sendResult.Invoke("Job ID:" & bookingID & ". " & processMessage)
                                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, processMessage, False))
                                                result.NoOfJobsFailed = result.NoOfJobsFailed + 1
                                            Else
                                                Dim numOfWeeksMonths As Integer = 0
                                                ' The docket number is the booking ID as text.
                                                ' numOfWeeksMonths is filled by reference and then
                                                ' recorded in the recurrent booking entry below.
                                                If Not BookingExtended.UpdateBookingAndRecurringAndSetDocketNumber(bookingID, bookingID.ToString, MonthValue, bookingStartDate, bookingEndDate, numOfWeeksMonths, displayDateRangePhysicalTally) Then
                                                    processMessage = "There was a problem updating the booking with the docket number: " & bookingID.ToString & "."
                                                    sendResult.Invoke("Job ID:" & bookingID & ". " & processMessage)
                                                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, processMessage, False))
                                                    result.NoOfJobsFailed = result.NoOfJobsFailed + 1
                                                Else
                                                    ' Written without BeginEdit, the docket number
                                                    ' becomes visible to the caller through the shared
                                                    ' table.
                                                    row("DocketNum") = bookingID.ToString
                                                    processMessage = "Docket created successfully."
                                                    'do these after success of insert into bookingtable and docket table
                                                    If lastDocketedRecurrentBooking Is Nothing Then
                                                        DocketedRecurrentBooking.InsertDocketedRecurrentBooking(bookingID.ToString, firstID, firstID, Date.Parse(row("StartDate")), numOfWeeksMonths, bookingEndDate, 0)
                                                    ElseIf Not nextRecurrentBooking Is Nothing Then
                                                        'start a new docketedrecurrent booking
                                                        DocketedRecurrentBooking.InsertDocketedRecurrentBooking(bookingID.ToString, firstID, nextRecurrentBooking.BookingID, nextRecurrentBooking.BookingDate, numOfWeeksMonths, bookingEndDate, lastDocketedRecurrentBooking.DocRecBookID)
                                                    Else
                                                        DocketedRecurrentBooking.InsertDocketedRecurrentBooking(bookingID.ToString, firstID, lastDocketedRecurrentBooking.EndBookingID, lastDocketedRecurrentBooking.StartDate, numOfWeeksMonths, bookingEndDate, lastDocketedRecurrentBooking.DocRecBookID)
                                                    End If
                                                    sendResult.Invoke("Job ID:" & bookingID & ". " & processMessage)
                                                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, processMessage, True))
                                                    ' Only this path raises NoOfDocketsCreated, so
                                                    ' created plus failed can fall short of NoOfJobs
                                                    ' when rows are skipped.
                                                    result.NoOfDocketsCreated = result.NoOfDocketsCreated + 1
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If
                ' True means the loop finished, even if single jobs failed; callers read the
                ' counts and entries in result for per-job outcomes.
                Return True
            Catch ex As Exception
                ' An unexpected exception stops all remaining rows; it is logged and recorded as
                ' one failed entry, and result keeps the counts reached so far.
                Call LogError.Write("System error creating dockets.", "Creating dockets - operation was interrupted due to a system error.", "Please check the error below and try again.", ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                result.ListOfDocketProcessResult.Add(New DocketProcessResult(-1, "Docket creation was interrupted due to a system error: " & ex.Message, False))
                result.NoOfJobsFailed = result.NoOfJobsFailed + 1
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Always builds a new DocketItem into the ByRef argument. False comes back only if setting
        ''' a field throws, after the error is logged.
        ''' </summary>
        Private Shared Function InitializeDocketItem(ByRef docketItemInfo As DocketItem, ByVal accountItemID As String, ByVal bookingDate As DateTime, ByVal description As String, ByVal price As Double, ByVal units As Double, ByVal isDuration As Boolean, ByVal displayOrder As Integer, ByVal bookingMaterialID As Integer, ByVal id As Integer, ByVal idType As DocketItemExtended.DocketItemType) As Boolean
            Try
                docketItemInfo = New DocketItem()
                docketItemInfo.AccountID = accountItemID
                docketItemInfo.ItemDate = bookingDate
                docketItemInfo.Description = description
                docketItemInfo.Price = price
                docketItemInfo.Unit = units
                docketItemInfo.IsDuration = isDuration
                docketItemInfo.DisplayOrder = displayOrder
                docketItemInfo.BookingMaterialID = 0
                docketItemInfo.ID = id
                docketItemInfo.IDType = idType
                Return True
            Catch csvEx As Exception
                Call LogError.Write("System error adding docket detail.", "Adding docket detail - operation was interrupted due to a system error.", "Please check the error below and try again.", csvEx, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Builds the machine line text. An empty or missing template gives the machine name alone.
        ''' Otherwise every bracketed tag name handled below is replaced at each place it occurs,
        ''' while tags this method does not handle stay in the text as written. Tags are visited in
        ''' enum order, so a substituted value that itself contains a later tag would be replaced
        ''' again. jobLocation must not be Nothing when the template holds the job address tag.
        ''' </summary>
        Private Shared Function GetMachineFieldValue(ByVal docketMachineTemplate As String, ByVal docketNumber As String, ByVal bookingStartDate As DateTime,
                                                     ByVal bookingEndDate As DateTime, ByVal jobLocation As String, ByVal machineName As String, ByVal siteAddressText As String,
                                                     ByVal asset As String, ByVal siteName As String, ByVal InternalJobNo As String, ByVal MachineAbbreviation As String) As String

            Dim tmpMachineFieldValue As String

            If docketMachineTemplate Is Nothing OrElse String.IsNullOrEmpty(docketMachineTemplate) Then
                tmpMachineFieldValue = machineName
            Else
                tmpMachineFieldValue = docketMachineTemplate
                Dim tmpTag As String = String.Empty
                ' Wrapping each name in brackets keeps tags that share a prefix apart, because the
                ' closing bracket stops one tag from matching inside a longer one.
                For Each item As String In [Enum].GetNames(GetType(DocketExtended.DocketItemTags))
                    tmpTag = "[" & item & "]"
                    If tmpMachineFieldValue.Contains(tmpTag) Then
                        Select Case item
                            Case DocketItemTags.DOCKETNUMBER.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, docketNumber)
                            Case DocketItemTags.JOBADDRESS.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, jobLocation.Replace(Environment.NewLine, " ").Trim())
                            Case DocketItemTags.JOBDATE.ToString
                                ' Only the date parts are compared. A start before the end gives a
                                ' range in the form start to end, while the same day, or an end
                                ' earlier than the start, prints the start date alone.
                                If bookingStartDate.Date.CompareTo(bookingEndDate.Date) < 0 Then
                                    tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, bookingStartDate.ToString("dd/MM/yyyy") & " to " & bookingEndDate.ToString("dd/MM/yyyy"))
                                Else
                                    tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, bookingStartDate.ToString("dd/MM/yyyy"))
                                End If
                            Case DocketItemTags.MACHINENAME.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, machineName)
                            Case DocketItemTags.MACHINEABBREVIATION.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, MachineAbbreviation)
                            Case DocketItemTags.SITEADDRESS.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, siteAddressText)
                            Case DocketItemTags.ASSETID.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, asset)
                            Case DocketItemTags.SITENAME.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, siteName)
                                'Oct 2021 - new changes for Internal job number
                            Case DocketItemTags.INTERNALJOBNUMBER.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, InternalJobNo)
                        End Select
                    End If
                Next
            End If
            Return tmpMachineFieldValue
        End Function

        ''' <summary>
        ''' Builds the attachment line text in the same way as the machine line, but with its own
        ''' tag set. An empty template falls back to attachmentWithName. Because of the brackets,
        ''' the ATTACHMENT tag does not match inside ATTACHMENTWITHNAME, so the two are filled
        ''' separately.
        ''' </summary>
        Public Shared Function GetMachineAttachmentFieldValue(ByVal docketMachineAttachmentTemplate As String, ByVal attachmentWithName As String, ByVal attachmentName As String, ByVal docketNumber As String,
                                                     ByVal bookingStartDate As DateTime, ByVal bookingEndDate As DateTime, ByVal jobLocation As String, ByVal InternalJobNo As String) As String

            Dim tmpMachineFieldValue As String

            If docketMachineAttachmentTemplate Is Nothing OrElse String.IsNullOrEmpty(docketMachineAttachmentTemplate) Then
                tmpMachineFieldValue = attachmentWithName
            Else
                tmpMachineFieldValue = docketMachineAttachmentTemplate
                Dim tmpTag As String = String.Empty
                For Each item As String In [Enum].GetNames(GetType(DocketExtended.DocketItemTags))
                    tmpTag = "[" & item & "]"
                    If tmpMachineFieldValue.Contains(tmpTag) Then
                        Select Case item
                            Case DocketItemTags.DOCKETNUMBER.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, docketNumber)
                            Case DocketItemTags.ATTACHMENTWITHNAME.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, attachmentWithName)
                            Case DocketItemTags.ATTACHMENT.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, attachmentName)
                            Case DocketItemTags.JOBDATE.ToString
                                If bookingStartDate.Date.CompareTo(bookingEndDate.Date) < 0 Then
                                    tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, bookingStartDate.ToString("dd/MM/yyyy") & " to " & bookingEndDate.ToString("dd/MM/yyyy"))
                                Else
                                    tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, bookingStartDate.ToString("dd/MM/yyyy"))
                                End If
                            Case DocketItemTags.JOBADDRESS.ToString
                                ' Line breaks in the job address become spaces and the ends are
                                ' trimmed, which keeps the docket line on a single line.
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, jobLocation.Replace(Environment.NewLine, " ").Trim())
                            Case DocketItemTags.INTERNALJOBNUMBER.ToString
                                tmpMachineFieldValue = tmpMachineFieldValue.Replace(tmpTag, InternalJobNo)
                        End Select
                    End If
                Next
            End If

            Return tmpMachineFieldValue
        End Function

        ''' <summary>
        ''' Builds the dump-site line. An empty template gives the dump site name and the material
        ''' name joined by a spaced dash, so X and Y become "X - Y". A template fills the site,
        ''' material, unit, job date and internal job number tags.
        ''' </summary>
        Private Shared Function GetDumpSiteFieldValue(ByVal dumpSiteTemplate As String, ByVal dumpSiteName As String, ByVal materialName As String,
                                                     ByVal tmpUnit As String, ByVal bookingStartDate As DateTime, ByVal bookingEndDate As DateTime, ByVal InternalJobNo As String) As String

            Dim tmpDumpSiteFieldValue As String

            If dumpSiteTemplate Is Nothing OrElse String.IsNullOrEmpty(dumpSiteTemplate) Then
                tmpDumpSiteFieldValue = dumpSiteName & " - " & materialName
            Else
                tmpDumpSiteFieldValue = dumpSiteTemplate
                Dim tmpTag As String = String.Empty
                For Each item As String In [Enum].GetNames(GetType(DocketExtended.DocketItemTags))
                    tmpTag = "[" & item & "]"
                    If tmpDumpSiteFieldValue.Contains(tmpTag) Then
                        Select Case item
                            Case DocketItemTags.DUMPSITENAME.ToString
                                tmpDumpSiteFieldValue = tmpDumpSiteFieldValue.Replace(tmpTag, dumpSiteName)
                            Case DocketItemTags.MATERIALNAME.ToString
                                tmpDumpSiteFieldValue = tmpDumpSiteFieldValue.Replace(tmpTag, materialName)
                            Case DocketItemTags.UNIT.ToString
                                tmpDumpSiteFieldValue = tmpDumpSiteFieldValue.Replace(tmpTag, tmpUnit)
                            Case DocketItemTags.JOBDATE.ToString
                                ' Uses the same date-range rule as the machine line, so every line
                                ' on one docket shows its dates the same way.
                                If bookingStartDate.Date.CompareTo(bookingEndDate.Date) < 0 Then
                                    tmpDumpSiteFieldValue = tmpDumpSiteFieldValue.Replace(tmpTag, bookingStartDate.ToString("dd/MM/yyyy") & " to " & bookingEndDate.ToString("dd/MM/yyyy"))
                                Else
                                    tmpDumpSiteFieldValue = tmpDumpSiteFieldValue.Replace(tmpTag, bookingStartDate.ToString("dd/MM/yyyy"))
                                End If
                            Case DocketItemTags.INTERNALJOBNUMBER.ToString
                                tmpDumpSiteFieldValue = tmpDumpSiteFieldValue.Replace(tmpTag, InternalJobNo)
                        End Select
                    End If
                Next
            End If
            Return tmpDumpSiteFieldValue
        End Function

        ''' <summary>
        ''' Parses the row's BookingID into the ByRef argument. A non-numeric value leaves bookingID
        ''' at 0 and is recorded as a failed job under ID -1. A value that cannot be turned into
        ''' text at all throws instead, and the catch only logs it and returns False, without adding
        ''' to the failed count.
        ''' </summary>
        Private Shared Function CheckBookingID(ByVal row As DataRow, ByRef bookingID As Integer, ByRef result As DocketSilentCreationProcessResult, ByVal sendResult As EventsClass.DelegateStatusEventHandler) As Boolean
            Try
                If Not Integer.TryParse(row("BookingID"), bookingID) Then
                    Dim errorMessage = "Invalid job ID:" & row("BookingID")
                    sendResult.Invoke(errorMessage)
                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(-1, errorMessage, False))
                    result.NoOfJobsFailed = result.NoOfJobsFailed + 1
                    Return False
                End If

                Return True
            Catch csvEx As Exception
                Call LogError.Write("System error checking booking ID.", "Checking booking ID - operation was interrupted due to a system error.", "Please check the error below and try again.", csvEx, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                Return False
            End Try
        End Function

#End Region

    End Class
End Namespace
