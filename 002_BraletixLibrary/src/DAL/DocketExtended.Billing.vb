' Builds monthly billing dockets from a DataSet of hire jobs, one row per job, and records the
' outcome of each row back into that DataSet. CreateDocketsForBilling loads customer, machine and
' price details for a row, then works out which bookings of the job fall in the billing month. It
' checks earlier docketed periods and invoice state, and either reports the row, drops it, or
' builds docket items and saves a docket. The row's BookingID, BookingDate, EndDate, InvNum and
' DocketNum are rewritten in place so the caller sees the period that was considered. Every
' outcome is reported through the sendResult callback and added to the result object.
Namespace DAL
Partial Public Class DocketExtended
    ''' <summary>
    ''' Joins the four address parts as "number name Type, suburb", with the street type passed
    ''' through Utils.ToProperCase; each part is trimmed first.
    ''' </summary>
    Public Shared Function ReturnJobAddress(streetNum As String, streetName As String, streetType As String, suburb As String) As String
        Try
            Return streetNum.Trim + " " + streetName.Trim + " " + Utils.ToProperCase(streetType.Trim) + ", " + suburb.Trim
        Catch ex As Exception
        End Try
        ' Reached only when building the string throws, for example when any argument is Nothing
        ' and Trim fails, so callers get an empty address rather than an exception.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Processes every row of ds.Tables(0) for the month MonthValue/YearValue and returns True once
    ''' all rows are handled, or False if ds is Nothing or anything throws. Per-row problems do not
    ''' stop the run; they are counted in result.NoOfJobsFailed. Rows marked for removal are deleted
    ''' only after the loop, so the table keeps its positions while it is being enumerated.
    ''' </summary>
    Public Shared Function CreateDocketsForBilling(MonthValue As Integer, YearValue As Integer, ByRef ds As DataSet, ByVal type As DataType, ByRef result As DocketSilentCreationProcessResult, sendResult As Braletix.Library.EventsClass.DelegateStatusEventHandler) As Boolean
        Try
            ' Returns before result is assigned, so on this path the caller's result keeps
            ' whatever it held before.
            If ds Is Nothing Then Return False

            ' A fresh result object is created on each call; NoOfJobs is the row count before any
            ' rows are removed at the end.
            result = New DocketSilentCreationProcessResult
            result.NoOfJobs = ds.Tables(0).Rows.Count
            ' The docket text templates are read once, outside the loop, and shared by every row.
            Dim DocketTemplateMachine As String = SystemSettingsExtended.SelectDocketMessage(SystemSettingsExtended.DocketTemplate.Machine)
            Dim DocketTemplateAttachment As String = SystemSettingsExtended.SelectDocketMessage(SystemSettingsExtended.DocketTemplate.MachineAttachment)
            Dim DocketTemplateDumpSite As String = SystemSettingsExtended.SelectDocketMessage(SystemSettingsExtended.DocketTemplate.DumpSite)
            Dim BookingID As Integer
            Dim DocketItems As List(Of DocketItem)
            Dim message As String = String.Empty
            ' These working variables are declared outside the loop, so each keeps its value from
            ' the previous row unless the current row's path assigns it again.
            Dim c As Customer = Nothing ' customer info
            Dim m As Machine = Nothing 'machine info
            Dim dailyPriceList As PriceList = Nothing
            Dim weeklyPriceList As PriceList = Nothing
            Dim monthlyPriceList As PriceList = Nothing
            Dim noOfDaysForInvoice As Integer = 0
            Dim noOfWeeksForInvoice As Integer = 0
            Dim noOfMonthsForInvoice As Integer = 0
            Dim firstBookingIDInMonth As Integer = 0
            Dim lastBookingIDInMonth As Integer = 0
            Dim lastBookingDateInMonth As Date = Nothing
            Dim RecurrentBooking As DocketedRecurrentBooking = Nothing
            Dim previousMonthBooking As Booking = Nothing
            Dim currentMonthBookingDate As Date = Nothing
            Dim prevMonthFirstID As Integer = 0
            Dim prevMonthLastID As Integer = 0
            Dim prevMonthFirstIDIncludeCancelled As Date = Nothing
            Dim prevMonthLastIDIncludeCancelled As Date = Nothing
            Dim invoiced As String = ""
            Dim docketNo As String = ""
            ' Starts at -1 and is incremented first thing in each iteration, so it equals the
            ' row's position even on paths that leave early with Continue For; rowToBeRemove
            ' relies on that position.
            Dim index As Integer = -1
            Dim newID As Integer
            Dim rowToBeRemove As New List(Of Integer)
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim prevMonthDocketed As Boolean = False
                index = index + 1
                ' BookingID starts as the row's own booking but may be moved to a later booking of
                ' the same series while the row is processed.
                BookingID = dr("BookingID")
                invoiced = ""
                docketNo = ""
                prevMonthFirstID = 0
                prevMonthLastID = 0
                Dim hasPreviousMonth As Boolean = False
                Dim hasCurrentMonth As Boolean = False
                Dim hasNextMonth As Boolean = False
                Dim hasNextMonthNoUpdate As Boolean = False
                Dim jobOffHired As Boolean = False
                Dim prevMonthDocketNoNeedUpdate As Boolean = False
                Dim skipPrevMonthDocketCheck As Boolean = False

                ' Set only when the row already carries an OffHireDate; the off-hire month check
                ' further down reads it.
                Dim tempDate As Date = Nothing

                ' AndAlso short-circuits, so c.PriceListID is only read after GetCustomerDetails
                ' has returned True. If any lookup returns False, nothing more happens for the row
                ' here.
                If ( _
                    GetCustomerDetails(dr, BookingID, result, sendResult, c) _
                    AndAlso GetMachineDetails(dr, BookingID, result, sendResult, m) _
                    AndAlso GetCustomerPrice(dr, BookingID, result, sendResult, c.PriceListID, type, dailyPriceList, weeklyPriceList, monthlyPriceList) _
                ) Then
                    Dim dsBooking = BookingRecurringExtended.GetRecurringBookingInfo(BookingID)
                    ' A job whose EndDate is after its StartDate is handled as a recurring series
                    ' of bookings; a same-day job falls through to the single-booking branch
                    ' further down.
                    If (DateDiff(DateInterval.Day, CDate(dr("StartDate")), CDate(dr("EndDate"))) > 0) Then
                        ' The first row of the recurring info supplies the series' first and last
                        ' booking IDs and dates. TryParse leaves an ID at 0 when the value does
                        ' not parse.
                        Int32.TryParse(dsBooking.Tables(0).Rows(0).Item("FirstID").ToString, prevMonthFirstID)
                        Int32.TryParse(dsBooking.Tables(0).Rows(0).Item("LastID").ToString, prevMonthLastID)
                        prevMonthFirstIDIncludeCancelled = CDate(dsBooking.Tables(0).Rows(0).Item("FirstDate").ToString)
                        prevMonthLastIDIncludeCancelled = CDate(dsBooking.Tables(0).Rows(0).Item("LastDate").ToString)
                        ' First day of the billing month, built as text such as "01 Mar " followed
                        ' by the year for MonthValue = 3. CDate parses it with the current
                        ' culture.
                        Dim currentMonthDate As Date = CDate("01 " & MonthName(MonthValue, True) & " " & YearValue.ToString)

                        ' When the row has no off-hire date, the series' last booking is looked up
                        ' for an off-hire record. If one is found, its DateStamp is written into
                        ' the row so the off-hire check at step3 sees it.
                        If (IsDBNull(dr("OffHireDate"))) Then
                            Dim offHire As BookingOffHire = BookingOffHireExtended.getOffHire(prevMonthLastID, BookingPickUpDelivery.TransportDataTypes.Booking)
                            If offHire IsNot Nothing Then
                                jobOffHired = True
                                dr("OffHireDate") = offHire.DateStamp
                            End If
                        Else
                            jobOffHired = True
                            tempDate = CDate(dr("OffHireDate"))
                        End If

                        ' DateDiff by month counts calendar-month boundaries. Any positive value
                        ' means the series' last date is in a later month than the billing month,
                        ' so this month's period is capped at its last day and the job is flagged
                        ' as continuing.
                        If (DateDiff(DateInterval.Month, currentMonthDate, prevMonthLastIDIncludeCancelled) > 0) Then
                            lastBookingDateInMonth = Utils.GetLastDayOfMonth(currentMonthDate)
                            hasNextMonth = True
                            hasNextMonthNoUpdate = True
                        ElseIf Not jobOffHired Then
                            prevMonthDocketNoNeedUpdate = True
                        End If
                        ' Defaults the period end to the series' last booking; later branches
                        ' overwrite it when the series continues past the month.
                        lastBookingIDInMonth = prevMonthLastID
                        ' Previously docketed periods of the series, keyed by the series' first
                        ' booking ID; each run writes one via InsertDocketedRecurrentBooking when
                        ' it creates a docket.
                        Dim recurrentBookings As List(Of DocketedRecurrentBooking) = DocketedRecurrentBookingExtended.SelectAllAsListDocketedRecurrentBookingByParentBookingID(prevMonthFirstID)

                        ' Negative means the series started in an earlier month, so part of it may
                        ' already have been billed.
                        If ((DateDiff(DateInterval.Month, currentMonthDate, prevMonthFirstIDIncludeCancelled) < 0)) Then
                            hasPreviousMonth = True
                            prevMonthDocketed = True
                            ' No period has been docketed yet. The series is billed from its own
                            ' start if it began fewer than 7 days before the 1st, or if it is
                            ' off-hired. For example, a start five days before the 1st gives a
                            ' difference of 5 and is billed from that start; otherwise the row
                            ' fails.
                            If (recurrentBookings Is Nothing OrElse recurrentBookings.Count = 0) Then
                                If DateDiff(DateInterval.Day, prevMonthFirstIDIncludeCancelled, currentMonthDate) < 7 OrElse jobOffHired Then
                                    currentMonthBookingDate = prevMonthFirstIDIncludeCancelled
                                    firstBookingIDInMonth = prevMonthFirstID
                                    prevMonthDocketed = False
                                    If hasNextMonth Then
                                        ' For a continuing series, the period ends at the last
                                        ' booking of the series inside the billing month, and that
                                        ' booking's date is used as the end date.
                                        lastBookingIDInMonth = BookingRecurringExtended.GetLastIDInMonth(MonthValue, YearValue, prevMonthFirstID)
                                        lastBookingDateInMonth = GetBookingDate(lastBookingIDInMonth)
                                    Else
                                        lastBookingDateInMonth = prevMonthLastIDIncludeCancelled
                                        lastBookingIDInMonth = prevMonthLastID
                                    End If
                                    ' Jumps past every docketed-period check straight to the
                                    ' work-completion, day count and docket creation steps.
                                    GoTo step3
                                End If
                                message = " X. Previous month has Not been processed, job id:" & BookingID
                                sendResult(message)
                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(BookingID, message, False))
                                result.NoOfJobsFailed += 1
                                Continue For
                            End If

                            ' Only the first recorded period returned for the series is compared
                            ' against the billing month here.
                            RecurrentBooking = recurrentBookings(0)
                            Dim df As Integer = 0
                            ' df + 1 is the month after the billing month, wrapping December to
                            ' January: MonthValue = 12 gives 1, and MonthValue = 4 gives 5.
                            If MonthValue = 12 Then
                                df = 0
                            Else
                                df = MonthValue
                            End If

                            ' The recorded period ends in the following month and its end booking
                            ' is docketed, so the billing month is already covered. The row is
                            ' rewritten to show that period and reported as a success, not a
                            ' failure.
                            If JobDocketed(RecurrentBooking.EndBookingID, invoiced, docketNo) AndAlso (Month(RecurrentBooking.EndDate) = (df + 1)) Then
                                dr("InvNum") = invoiced
                                dr("DocketNum") = docketNo
                                dr("BookingDate") = RecurrentBooking.StartDate
                                dr("EndDate") = RecurrentBooking.EndDate
                                dr("BookingID") = RecurrentBooking.StartBookingID
                                BookingID = RecurrentBooking.StartBookingID
                                message = "job already docketed, job id:" & BookingID
                                sendResult(message)
                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(BookingID, message, True))
                                Continue For
                            Else
                                hasPreviousMonth = True
                                Dim isTrue As Boolean = False
                                Dim endDay = RecurrentBooking.EndDate.Day

                                ' The following checks run only when the recorded period ends on
                                ' days 1 to 5 of its month; any other end day goes directly to
                                ' step1.
                                If Not (endDay = 1 OrElse endDay = 2 OrElse endDay = 3 OrElse endDay = 4 OrElse endDay = 5) Then
                                    GoTo step1
                                End If


                                ' The recorded period ends inside the billing month and is not the
                                ' series' last booking, so billing for the rest of the month
                                ' starts at the booking after the period's end.
                                If Month(RecurrentBooking.EndDate) = MonthValue _
                                    AndAlso RecurrentBooking.EndBookingID <> BookingRecurringExtended.GetRecurringBookingLastID(BookingID) Then
                                    ' When the recorded period crosses a month boundary, isTrue
                                    ' marks the row as re-pointed. That keeps the step1 "already
                                    ' processed" branch and the second GetNextBooking call further
                                    ' down from running for it.
                                    If DateDiff(DateInterval.Month, RecurrentBooking.StartDate, RecurrentBooking.EndDate) >= 1 Then
                                        previousMonthBooking = BookingRecurringExtended.GetNextBooking(RecurrentBooking.EndBookingID)
                                        If previousMonthBooking IsNot Nothing Then
                                            firstBookingIDInMonth = previousMonthBooking.BookingID
                                            BookingID = firstBookingIDInMonth
                                            currentMonthBookingDate = previousMonthBooking.BookingDate
                                            dr("BookingDate") = currentMonthBookingDate
                                            dr("BookingID") = BookingID
                                            isTrue = True
                                        End If
                                    Else
                                        ' When the recorded period stays within one month, the
                                        ' next booking becomes the start, and the docketed check
                                        ' just below is skipped for it.
                                        Dim nextBooking As Booking = BookingRecurringExtended.GetNextBooking(RecurrentBooking.EndBookingID)
                                        firstBookingIDInMonth = nextBooking.BookingID
                                        BookingID = firstBookingIDInMonth
                                        currentMonthBookingDate = nextBooking.BookingDate
                                        dr("BookingDate") = currentMonthBookingDate
                                        dr("BookingID") = BookingID
                                        skipPrevMonthDocketCheck = True
                                    End If
                                    If Not skipPrevMonthDocketCheck Then
                                        ' The new start booking is already docketed, so the row
                                        ' shows the whole series' first and last dates and is
                                        ' reported as a success.
                                        If JobDocketed(BookingID, invoiced, docketNo) Then
                                            dr("InvNum") = invoiced
                                            dr("DocketNum") = docketNo
                                            dr("BookingDate") = prevMonthFirstIDIncludeCancelled
                                            dr("EndDate") = prevMonthLastIDIncludeCancelled
                                            message = "Previous month job Is docketed, job id:" & BookingID
                                            sendResult(message)
                                            result.ListOfDocketProcessResult.Add(New DocketProcessResult(BookingID, message, True))
                                            Continue For
                                        End If
                                    End If
                                End If
step1:

                                ' Because recurrentBookings(0) already ends in MonthValue, the
                                ' loop below always stops at periodIndex = 0. The row therefore reports
                                ' the first docketed period.
                                If Month(RecurrentBooking.EndDate) = MonthValue And Not isTrue Then
                                    Dim periodIndex As Integer = 0
                                    For Each DoBooking As DocketedRecurrentBooking In recurrentBookings
                                        If MonthValue = Month(DoBooking.EndDate) Then
                                            dr.BeginEdit()
                                            dr("BookingID") = RecurrentBooking.StartBookingID
                                            dr("BookingDate") = RecurrentBooking.StartDate
                                            dr("EndDate") = RecurrentBooking.EndDate
                                            If JobInvoiced(RecurrentBooking.StartBookingID, invoiced, docketNo) Then
                                                dr("InvNum") = invoiced
                                                dr("DocketNum") = docketNo
                                            Else
                                                dr("InvNum") = invoiced
                                                dr("DocketNum") = docketNo
                                            End If
                                            dr.EndEdit()
                                            Exit For
                                        End If
                                        periodIndex += 1
                                    Next
                                    ' The row is rewritten from the recorded period at
                                    ' periodIndex. Whatever JobInvoiced leaves in invoiced and
                                    ' docketNo is copied into the row on either outcome, and the
                                    ' row is reported as processed.
                                    dr.BeginEdit()
                                    dr("BookingID") = recurrentBookings(periodIndex).StartBookingID
                                    dr("BookingDate") = recurrentBookings(periodIndex).StartDate
                                    dr("EndDate") = recurrentBookings(periodIndex).EndDate
                                    If JobInvoiced(recurrentBookings(periodIndex).StartBookingID, invoiced, docketNo) Then
                                        dr("InvNum") = invoiced
                                        dr("DocketNum") = docketNo
                                    Else
                                        dr("InvNum") = invoiced
                                        dr("DocketNum") = docketNo
                                    End If
                                    dr.EndEdit()
                                    message = "C. Docket already processed, job id:" & recurrentBookings(periodIndex).StartBookingID
                                    sendResult(message)
                                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(recurrentBookings(periodIndex).StartBookingID, message, True))
                                    Continue For
                                ElseIf Month(RecurrentBooking.StartDate) = (((MonthValue + 10) Mod 12) + 1) AndAlso Month(RecurrentBooking.EndDate) = ((MonthValue Mod 12) + 1) Then
                                    dr.BeginEdit()
                                    dr("BookingID") = RecurrentBooking.StartBookingID
                                    dr("BookingDate") = RecurrentBooking.StartDate
                                    dr("EndDate") = RecurrentBooking.EndDate
                                    If JobInvoiced(RecurrentBooking.StartBookingID, invoiced, docketNo) Then
                                        dr("InvNum") = invoiced
                                        dr("DocketNum") = docketNo
                                    Else
                                        dr("InvNum") = invoiced
                                        dr("DocketNum") = docketNo
                                    End If
                                    dr.EndEdit()
                                    message = "C. Docket already processed, job id:" & RecurrentBooking.StartBookingID
                                    sendResult(message)
                                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(RecurrentBooking.StartBookingID, message, True))
                                    Continue For
                                Else
                                    ' mon holds the end day of the month, not a month number. The
                                    ' condition needs the current booking and the period's start
                                    ' booking both docketed, an end day after the 3rd, and an end
                                    ' month not before the billing month.
                                    Dim mon = RecurrentBooking.EndDate.Day
                                    If JobDocketed(BookingID, invoiced, docketNo) AndAlso mon > 3 AndAlso Month(RecurrentBooking.EndDate) >= MonthValue AndAlso (JobDocketed(RecurrentBooking.StartBookingID, invoiced, docketNo)) Then
                                        dr("InvNum") = invoiced
                                        dr("DocketNum") = docketNo
                                        dr("BookingID") = RecurrentBooking.StartBookingID
                                        dr("BookingDate") = RecurrentBooking.StartDate
                                        dr("EndDate") = RecurrentBooking.EndDate
                                        message = "Job has been already docketed:" & RecurrentBooking.StartBookingID
                                        sendResult(message)
                                        result.ListOfDocketProcessResult.Add(New DocketProcessResult(RecurrentBooking.StartBookingID, message, True))
                                        Continue For
                                    End If

                                    ' The period end is the series' last booking in the billing
                                    ' month when the series continues, otherwise the series' own
                                    ' last booking and date.
                                    If hasNextMonth Then
                                        lastBookingIDInMonth = BookingRecurringExtended.GetLastIDInMonth(MonthValue, YearValue, BookingID)
                                        lastBookingDateInMonth = GetBookingDate(lastBookingIDInMonth)
                                    Else
                                        lastBookingIDInMonth = prevMonthLastID
                                        lastBookingDateInMonth = prevMonthLastIDIncludeCancelled
                                    End If

                                    ' Billing starts at the booking after the recorded period. If
                                    ' that period's end booking is not yet invoiced, the row is
                                    ' reported without a docket; if it is invoiced, invoiced and
                                    ' docketNo are cleared so the lookup values do not reach the
                                    ' row.
                                    If Not isTrue Then
                                        previousMonthBooking = BookingRecurringExtended.GetNextBooking(RecurrentBooking.EndBookingID)
                                        If previousMonthBooking IsNot Nothing Then
                                            firstBookingIDInMonth = previousMonthBooking.BookingID
                                            currentMonthBookingDate = previousMonthBooking.BookingDate
                                            dr("BookingID") = firstBookingIDInMonth
                                            dr("BookingDate") = currentMonthBookingDate
                                            If Not JobInvoiced(RecurrentBooking.EndBookingID, invoiced, docketNo) Then
                                                dr("InvNum") = invoiced
                                                dr("DocketNum") = docketNo
                                                message = "Previous Month has Not been invoiced, job id:" & firstBookingIDInMonth
                                                sendResult(message)
                                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, True))
                                                Continue For
                                            Else
                                                invoiced = ""
                                                docketNo = ""
                                            End If
                                        Else
                                            ' No booking follows the recorded period, so nothing
                                            ' in the series is left to bill for this month.
                                            message = "B. Docket already processed, job id:" & prevMonthFirstID
                                            sendResult(message)
                                            result.ListOfDocketProcessResult.Add(New DocketProcessResult(prevMonthFirstID, message, True))
                                            Continue For
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' The series starts in the billing month or later. With no recorded
                            ' periods, it is billed from its first booking to either the booking
                            ' on the month's last day or the series' last booking.
                            hasCurrentMonth = True
                            If (recurrentBookings Is Nothing OrElse recurrentBookings.Count = 0) Then
                                If hasNextMonth Then
                                    currentMonthBookingDate = prevMonthFirstIDIncludeCancelled
                                    firstBookingIDInMonth = prevMonthFirstID
                                    lastBookingIDInMonth = BookingRecurringExtended.GetBookingIDByDate(Utils.GetLastDayOfMonth(currentMonthDate), prevMonthFirstID)
                                    lastBookingDateInMonth = GetBookingDate(lastBookingIDInMonth)
                                Else
                                    currentMonthBookingDate = prevMonthFirstIDIncludeCancelled
                                    lastBookingDateInMonth = prevMonthLastIDIncludeCancelled
                                    firstBookingIDInMonth = prevMonthFirstID
                                    lastBookingIDInMonth = prevMonthLastID
                                End If
                            Else
                                ' Recorded periods exist for a series that started this month. A
                                ' new docket is considered only when the job was off-hired within
                                ' the billing month, judged by the row's own off-hire date.
                                Dim jobToCreate As Integer = 0
                                Dim canCreateDocket As Boolean = False
                                If jobOffHired AndAlso MonthValue = Month(tempDate) AndAlso YearValue = Year(tempDate) Then
                                    For Each DoBooking As DocketedRecurrentBooking In recurrentBookings
                                        If MonthValue = Month(DoBooking.EndDate) AndAlso YearValue = Year(DoBooking.EndDate) Then
                                            ' The recorded period ends on the off-hire day and the
                                            ' booking in lastBookingIDInMonth is invoiced, so
                                            ' every day is covered. At this point that ID is still
                                            ' the series' last booking.
                                            If DateDiff(DateInterval.Day, tempDate, DoBooking.EndDate) = 0 AndAlso JobInvoiced(lastBookingIDInMonth, invoiced, docketNo) Then
                                                message = "D. All days invoiced, job id:" & recurrentBookings(jobToCreate).StartBookingID
                                                sendResult(message)
                                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(recurrentBookings(jobToCreate).StartBookingID, message, True))
                                                jobToCreate += 1
                                                Exit For
                                            End If
                                            ' The recorded period stops before the series' last
                                            ' booking, so a docket can cover the bookings from the
                                            ' one after the period's end.
                                            If (jobOffHired AndAlso DoBooking.EndBookingID <> lastBookingIDInMonth) Then
                                                canCreateDocket = True
                                                If Not hasNextMonth Then lastBookingDateInMonth = prevMonthLastIDIncludeCancelled
                                                currentMonthBookingDate = BookingRecurringExtended.GetNextBooking(DoBooking.EndBookingID).BookingDate
                                                firstBookingIDInMonth = BookingRecurringExtended.GetNextBooking(DoBooking.EndBookingID).BookingID
                                            End If
                                        End If
                                        jobToCreate += 1
                                    Next
                                End If

                                If (canCreateDocket) Then
                                    GoTo step3
                                End If

                                ' Both branches give recurrentBookings.Count - 1, so when no
                                ' docket is created the row is rewritten from the last recorded
                                ' period and reported as already processed.
                                If (jobToCreate = recurrentBookings.Count) Then
                                    jobToCreate = jobToCreate - 1
                                Else
                                    jobToCreate = recurrentBookings.Count - 1
                                End If

                                dr.BeginEdit()
                                dr("BookingID") = recurrentBookings(jobToCreate).StartBookingID
                                dr("BookingDate") = recurrentBookings(jobToCreate).StartDate
                                dr("EndDate") = recurrentBookings(jobToCreate).EndDate
                                If JobDocketed(recurrentBookings(jobToCreate).StartBookingID, invoiced, docketNo) Then
                                    dr("InvNum") = invoiced
                                    dr("DocketNum") = docketNo
                                Else
                                    dr("InvNum") = invoiced
                                    dr("DocketNum") = docketNo
                                End If
                                dr.EndEdit()
                                message = "A. Docket already processed, job id:" & recurrentBookings(jobToCreate).StartBookingID
                                sendResult(message)
                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(recurrentBookings(jobToCreate).StartBookingID, message, True))
                                Continue For
                            End If
                        End If
                    Else
                        ' Single-day job: first and last booking are the row's own booking. The
                        ' series fields are set to match so that the day count, booking lookups
                        ' and recorded period below use consistent values.
                        currentMonthBookingDate = CDate(dr("BookingDate"))
                        lastBookingDateInMonth = CDate(dr("BookingDate"))
                        firstBookingIDInMonth = BookingID
                        lastBookingIDInMonth = BookingID
                        prevMonthFirstID = firstBookingIDInMonth
                        prevMonthLastID = firstBookingIDInMonth
                        prevMonthFirstIDIncludeCancelled = currentMonthBookingDate
                        prevMonthLastIDIncludeCancelled = lastBookingDateInMonth

                        If JobDocketed(firstBookingIDInMonth, invoiced, docketNo) Then
                            dr("InvNum") = invoiced
                            dr("DocketNum") = docketNo
                            message = "Job is docketed, job id:" & firstBookingIDInMonth
                            sendResult(message)
                            result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, True))
                            Continue For
                        Else
                            dr("InvNum") = invoiced
                            dr("DocketNum") = docketNo
                            ' An undocketed single-day job must pass the work-completion and
                            ' off-hire checks at step3 before it is billed.
                            prevMonthDocketNoNeedUpdate = True
                        End If
                    End If

step3:

                    ' Runs for jobs that end by this month without off-hire found earlier, and for
                    ' single-day jobs. The last booking in the period must be work completed, and
                    ' the row must carry an off-hire date, or the row fails.
                    If prevMonthDocketNoNeedUpdate Then
                        If Not CheckJobWorkCompleted(lastBookingIDInMonth, result, sendResult) Then
                            dr("BookingID") = firstBookingIDInMonth
                            dr("BookingDate") = currentMonthBookingDate
                            dr("EndDate") = lastBookingDateInMonth
                            dr("InvNum") = ""
                            dr("DocketNum") = ""
                            message = "Last day of job not work completed or off hired, job id:" & firstBookingIDInMonth
                            sendResult(message)
                            result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, False))
                            result.NoOfJobsFailed += 1
                            Continue For
                        End If

                        ' A null database value in a DataRow reads as DBNull.Value, so that
                        ' comparison is the one that matches a missing date.
                        If dr("OffHireDate") Is Nothing OrElse dr("OffHireDate") Is DBNull.Value Then
                            dr("InvNum") = ""
                            dr("DocketNum") = ""
                            message = "D. Job has not been off-hired, job id:" & firstBookingIDInMonth
                            sendResult(message)
                            result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, False))
                            result.NoOfJobsFailed += 1
                            Continue For
                        End If
                    End If

                    Dim HasStandDown As Boolean = False
                    Dim StandDownCount As Integer = 0
                    Dim StandDownList As New List(Of Date)
                    ' Produces the day, week and month counts for the period and any stand-down
                    ' details. The counts and lastBookingDateInMonth are read again straight
                    ' afterwards.
                    CalculateNumberOfDaysWeeksMonths(currentMonthBookingDate, lastBookingDateInMonth, type, noOfDaysForInvoice, noOfWeeksForInvoice, noOfMonthsForInvoice, BookingID, prevMonthLastIDIncludeCancelled, hasNextMonth, HasStandDown, StandDownCount, StandDownList)
                    If HasStandDown Then 'There is a stand down
                        ' With a stand-down, a period left with no positive day span is dropped
                        ' from the DataSet. Otherwise the end booking is looked up again from the
                        ' end date, and the row's EndDate is updated.
                        If DateDiff(DateInterval.Day, currentMonthBookingDate, lastBookingDateInMonth) <= 0 Then
                            rowToBeRemove.Add(index)
                            Continue For
                        Else
                            lastBookingIDInMonth = BookingRecurringExtended.GetBookingIDByDate(lastBookingDateInMonth, prevMonthFirstID)
                            dr("EndDate") = lastBookingDateInMonth
                        End If
                    End If

                    ' A series that started this month and continues into the next, with fewer
                    ' than 4 days and no whole week or month, is dropped from the DataSet and not
                    ' billed this run.
                    If hasCurrentMonth AndAlso noOfDaysForInvoice < 4 AndAlso noOfWeeksForInvoice = 0 AndAlso noOfMonthsForInvoice = 0 AndAlso hasNextMonth <> False Then
                        rowToBeRemove.Add(index)
                        Continue For
                    Else
                        ' A continuing series with whole weeks or months bills only those and
                        ' leaves the odd days for later. For example, 2 weeks and 3 days ending on
                        ' the 31st moves the end back to the 28th and sets days to 0.
                        If hasNextMonth AndAlso (noOfMonthsForInvoice > 0 Or noOfWeeksForInvoice > 0) AndAlso noOfDaysForInvoice > 0 Then
                            lastBookingDateInMonth = DateAdd(DateInterval.Day, -noOfDaysForInvoice, lastBookingDateInMonth)
                            lastBookingIDInMonth = BookingRecurringExtended.GetBookingIDByDate(lastBookingDateInMonth, prevMonthFirstID)
                            noOfDaysForInvoice = 0
                        End If

                        ' Months are billed as weeks at 4 weeks per month, so 1 month and 2 weeks
                        ' becomes 6 weeks and 0 months.
                        If (noOfMonthsForInvoice > 0) Then
                            noOfWeeksForInvoice = (noOfMonthsForInvoice * 4) + noOfWeeksForInvoice
                            noOfMonthsForInvoice = 0
                        End If

                        dr.BeginEdit()
                        dr("BookingID") = firstBookingIDInMonth
                        dr("BookingDate") = currentMonthBookingDate
                        dr("EndDate") = lastBookingDateInMonth
                        ' The period's first booking already has an invoice, so the row reports it
                        ' and no docket is created.
                        If JobInvoiced(firstBookingIDInMonth, invoiced, docketNo) Then
                            dr("InvNum") = invoiced
                            dr("DocketNum") = docketNo
                            dr.EndEdit()
                            message = "Job is docketed or invoiced, job id:" & firstBookingIDInMonth
                            sendResult(message)
                            result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, True))
                            Continue For
                        Else
                            dr("InvNum") = invoiced
                            dr("DocketNum") = docketNo
                            dr.EndEdit()

                            ' Job address built from the row's street fields, with trailing spaces
                            ' removed before ReturnJobAddress trims again.
                            Dim jobAddress As String = ReturnJobAddress(RTrim(dr("StreetNum").ToString), RTrim(dr("StreetName").ToString), RTrim(dr("StreetType").ToString), RTrim(dr("Suburb").ToString))
                            Dim additionalSiteAddress As String = String.Empty
                            Dim siteAddressID As Integer = -1
                            Dim siteAddressName As String = String.Empty
                            ' An extra site address is optional. A missing, unparsable or
                            ' non-positive SiteAddressID, or no matching record, leaves the
                            ' address and name empty.
                            If dr("SiteAddressID") IsNot Nothing AndAlso Not IsDBNull(dr("SiteAddressID")) Then
                                Integer.TryParse(dr("SiteAddressID"), siteAddressID)
                                If siteAddressID > 0 Then
                                    Dim sa As SiteAddress = SiteAddress.SelectSiteAddress(siteAddressID)
                                    If sa IsNot Nothing Then
                                        additionalSiteAddress = SiteAddressExtended.GetAddressFromEntity(sa)
                                        siteAddressName = sa.Name
                                    End If
                                End If
                            End If

                            ' The supplier asset ID is taken from the period's last booking and
                            ' shown as "N/A" when none is returned.
                            Dim mySupplierBookingAssetID As String = SupplierMachineConfigExtended.getSupplierMachineAssetID_ByBookingID(lastBookingIDInMonth)
                            If String.IsNullOrEmpty(mySupplierBookingAssetID) Then
                                mySupplierBookingAssetID = "N/A"
                            End If
                            DocketItems = New List(Of DocketItem)
                            Dim externalBookingNumber As String = ""
                            ' Any failure reading the booking's InternalJobNumber is ignored, and
                            ' the external number stays empty.
                            If firstBookingIDInMonth > 0 Then
                                Try
                                    externalBookingNumber = Booking.SelectBooking(firstBookingIDInMonth).InternalJobNumber
                                Catch ex As Exception

                                End Try
                            End If

                            ' Builds the machine and attachment lines for the period into
                            ' DocketItems from the counts, templates and price lists. A False
                            ' return fails the row.
                            If Not AddMachineAndAttachmentsForAllPricesToDocketList(firstBookingIDInMonth, currentMonthBookingDate, lastBookingDateInMonth, jobAddress, m, noOfDaysForInvoice, noOfWeeksForInvoice, noOfMonthsForInvoice, DocketTemplateMachine, DocketTemplateAttachment, dailyPriceList, weeklyPriceList, monthlyPriceList, dr, DocketItems, sendResult, additionalSiteAddress, mySupplierBookingAssetID, siteAddressName, prevMonthDocketed, hasNextMonthNoUpdate, externalBookingNumber, jobOffHired) Then
                                message = "There was a problem and the docket item was not initialized."
                                sendResult("Job ID:" & firstBookingIDInMonth & ". " & message)
                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, False))
                                result.NoOfJobsFailed += 1
                                Continue For
                            End If

                            ' Stand-down dates are listed as text such as "Stand Downs (2) Days -
                            ' d1, d2, ", keeping the trailing separator, and added as a further
                            ' docket item.
                            If StandDownCount > 0 Then
                                Dim standDownDays As String = "Stand Downs (" & StandDownCount.ToString & ") Days - "
                                For Each d As Date In StandDownList
                                    standDownDays = standDownDays & FormatDateTime(d, DateFormat.ShortDate) & ", "
                                Next
                                If Not AddStandDownsToDocketList(standDownDays, DocketItems, sendResult, StandDownCount) Then
                                    message = "There was a problem and the docket item was not initialized for stand-downs."
                                    sendResult("Job ID:" & firstBookingIDInMonth & ". " & message)
                                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, False))
                                    result.NoOfJobsFailed += 1
                                    Continue For
                                End If
                            End If

                            ' No item was produced from the machine's prices, so no docket is
                            ' saved.
                            If DocketItems.Count = 0 Then
                                message = "The Machine [" & m.MachineName & "] does not contain any price information."
                                sendResult("Job ID:" & firstBookingIDInMonth & ". " & message)
                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, False))
                                result.NoOfJobsFailed += 1
                                Continue For
                            End If

                            ' A job that continues into next month and has not been off-hired gets
                            ' the hire-not-complete item added to its docket.
                            If Not jobOffHired And hasNextMonth Then
                                AddHireNotComplete(DocketItems, sendResult)
                            End If

                            ' Saves the docket with its items for the customer and price list;
                            ' only after this succeeds is the booking updated.
                            If Not AddDocketToDatabase(firstBookingIDInMonth, DocketItems, result, sendResult, c.CustomerID, c.PriceListID, False) Then
                                message = "There was a problem and the docket was not added."
                                sendResult("Job ID:" & firstBookingIDInMonth & ". " & message)
                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, False))
                                result.NoOfJobsFailed += 1
                                Continue For
                            Else
                                'Any booking should only be "docketed" once.  Mark the booking as 'Work Completed'...
                                If Not BookingExtended.UpdateBookingAndRecurringAndSetDocketNumber(firstBookingIDInMonth, firstBookingIDInMonth, MonthValue, currentMonthBookingDate, lastBookingDateInMonth, lastBookingIDInMonth, hasPreviousMonth) Then
                                    ' Failure here leaves the docket added above in place, but the
                                    ' row is still counted as failed.
                                    message = "There was a problem updating the booking with the docket number: " & firstBookingIDInMonth.ToString & "."
                                    sendResult("Job ID:" & firstBookingIDInMonth & ". " & message)
                                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, False))
                                    result.NoOfJobsFailed += 1
                                    Continue For
                                End If

                                ' The docket number is the period's first booking ID, the same
                                ' value passed to the booking update above.
                                dr("DocketNum") = firstBookingIDInMonth.ToString
                                message = "Docket created successfully."
                                ' Records this period against the series' first booking so the
                                ' next month's run finds it among the series' docketed periods.
                                ' The new record ID returned in newID is not used.
                                DocketedRecurrentBooking.InsertDocketedRecurrentBooking(firstBookingIDInMonth, prevMonthFirstID, firstBookingIDInMonth, currentMonthBookingDate, lastBookingIDInMonth, lastBookingDateInMonth, newID)
                                sendResult("Job ID:" & firstBookingIDInMonth & ". " & message)
                                result.ListOfDocketProcessResult.Add(New DocketProcessResult(firstBookingIDInMonth, message, True))
                                result.NoOfDocketsCreated += 1
                            End If
                        End If
                    End If
                End If
            Next
            ' Removal runs from the highest position down, so deleting a row never shifts the
            ' positions still waiting to be removed.
            If Not rowToBeRemove.Count = 0 Then
                rowToBeRemove.Reverse()
                For Each number As Integer In rowToBeRemove
                    ds.Tables(0).Rows.RemoveAt(number)
                Next
            End If
            ' True means the whole table was processed; per-row outcomes are reported only through
            ' result and sendResult.
            Return True
        Catch ex As Exception
            ' Any exception, including one raised by a helper or a row lookup, ends the run at
            ' that row. Rows not yet processed stay as they were, and rows already marked for
            ' removal are not removed.
            Return False
        End Try
    End Function
End Class
End Namespace
