' Helpers for silent docket creation: they check a booking and load its customer, machine and
' price lists, work out how many five-weekday weeks and leftover weekdays to charge, and add the
' matching docket items. The four check-and-load helpers share one pattern. On a business failure
' they send a "Job ID:" message through sendResult, append a DocketProcessResult to the shared
' result, increment NoOfJobsFailed and return False. An exception is only logged and returns
' False. Loaded entities come back through ByRef parameters, and the week and day counts from
' CalculateNumberOfDaysWeeksMonths are the counts AddMachineAndAttachmentsForAllPricesToDocketList
' charges.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Braletix.Library.DALHelpers
Imports Braletix.Library.Errors
Imports Braletix.Library.Classes

Namespace DAL


    Partial Public Class DocketExtended

        ''' <summary>
        ''' Returns True when the booking has neither an invoice number nor a docket number, and
        ''' also when SelectBooking returns Nothing, since booVal starts True and the row is then
        ''' left untouched. Both checks always run, so a booking that is both invoiced and docketed
        ''' gets both messages joined into one. As a side effect the row's InvNum and DocketNum
        ''' columns are overwritten with the booking's values, or blanked when absent.
        ''' </summary>
        Private Shared Function CheckIfBookingIsValidForDocketCreation(ByVal row As DataRow, bookingID As Integer, ByRef result As DocketSilentCreationProcessResult, ByVal sendResult As EventsClass.DelegateStatusEventHandler) As Boolean
            Try
                Dim ErrorMessage As String = String.Empty
                Dim booVal As Boolean = True
                Dim bookingInfo As Booking = Booking.SelectBooking(bookingID)
                If bookingInfo IsNot Nothing Then
                    If Not String.IsNullOrEmpty(bookingInfo.InvNum) Then
                        ErrorMessage = "Job was already invoiced. "
                        booVal = False
                        row.BeginEdit()
                        row.Item("InvNum") = bookingInfo.InvNum
                        row.EndEdit()
                    Else
                        row.BeginEdit()
                        row.Item("InvNum") = ""
                        row.EndEdit()
                    End If
                    If Not String.IsNullOrEmpty(bookingInfo.DocketNum) Then
                        ErrorMessage &= "Job was already docketed."
                        booVal = False
                        row.BeginEdit()
                        row.Item("DocketNum") = bookingInfo.DocketNum
                        row.EndEdit()
                    Else
                        row.BeginEdit()
                        row.Item("DocketNum") = ""
                        row.EndEdit()
                    End If
                End If
                If Not booVal Then
                    sendResult("Job ID:" & bookingID & ". " & ErrorMessage)
                    ' Unlike the other helpers, this failure entry is created with True as its
                    ' third argument.
                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, ErrorMessage, True))
                    result.NoOfJobsFailed += 1
                End If
                Return booVal
            Catch ex As Exception
                ' An exception returns False without adding a result entry or counting a failed
                ' job, so the caller only sees the False.
                LogError.Write(System.Reflection.MethodInfo.GetCurrentMethod.Name, "Checking if booking is valid for docket creation - operation was interrupted due to a system error.", "Please check the error below and try again.", ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Fails on three cases in turn: a CustomerID cell that does not parse as an integer (a
        ''' DBNull cell gives an empty string and fails too), no customer for that ID, and a
        ''' customer whose PriceListID is zero or negative. customerInfo is assigned before the
        ''' price-list check, so it can already be set when False is returned.
        ''' </summary>
        Private Shared Function GetCustomerDetails(ByVal row As DataRow, ByRef bookingID As Integer, ByRef result As DocketSilentCreationProcessResult, ByVal sendResult As EventsClass.DelegateStatusEventHandler, ByRef customerInfo As Customer) As Boolean
            Try
                Dim customerId As Integer
                Dim ErrorMessage As String
                If Not Integer.TryParse(row.Item("CustomerID").ToString(), customerId) Then
                    ' The raw cell value is appended so the message shows what failed to parse.
                    ErrorMessage = "Invalid customer or no customer:" & row.Item("CustomerID")
                    sendResult("Job ID:" & bookingID & ". " & ErrorMessage)
                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, ErrorMessage, False))
                    result.NoOfJobsFailed += 1
                    Return False
                End If
                customerInfo = Customer.SelectCustomer(customerId)

                If customerInfo Is Nothing Then
                    ErrorMessage = "No customer or no valid customer."
                    sendResult("Job ID:" & bookingID & ". " & ErrorMessage)
                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, ErrorMessage, False))
                    result.NoOfJobsFailed += 1
                    Return False
                End If

                If customerInfo.PriceListID <= 0 Then
                    ErrorMessage = "Invalid customer price list."
                    sendResult("Job ID:" & bookingID & ". " & ErrorMessage)
                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, ErrorMessage, False))
                    result.NoOfJobsFailed += 1
                    Return False
                End If

                Return True
            Catch ex As Exception
                LogError.Write(System.Reflection.MethodInfo.GetCurrentMethod.Name, "Checking customer ID - operation was interrupted due to a system error.", "Please check the error below and try again.", ex)
                Return False
            End Try
        End Function

        Private Shared Function GetMachineDetails(ByVal row As DataRow, ByRef bookingID As Integer, ByRef result As DocketSilentCreationProcessResult, ByVal sendResult As EventsClass.DelegateStatusEventHandler, ByRef machineInfo As Machine) As Boolean
            Try
                ' The machine ID comes from the booking's stored machine rather than from the row;
                ' a Nothing from SelectMachine is reported as a failed job.
                machineInfo = Machine.SelectMachine(BookingExtended.SelectBookingMachine(bookingID))

                If machineInfo Is Nothing Then
                    Dim ErrorMessage As String = "Could not find any machines for the booking this docket relates to."
                    sendResult("Job ID:" & bookingID & ". " & ErrorMessage)
                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, ErrorMessage, False))
                    result.NoOfJobsFailed += 1
                    Return False
                End If
                Return True
            Catch ex As Exception
                LogError.Write(System.Reflection.MethodInfo.GetCurrentMethod.Name, "Loading booking machine - operation was interrupted due to a system error.", "Please check the error below and try again.", ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Resolves the daily, weekly and monthly price lists for priceListID and returns them
        ''' through the three ByRef parameters; only a missing price list or an exception gives
        ''' False.
        ''' </summary>
        Private Shared Function GetCustomerPrice(ByVal row As DataRow, ByRef bookingID As Integer, ByRef result As DocketSilentCreationProcessResult, ByVal sendResult As EventsClass.DelegateStatusEventHandler, ByVal priceListID As Integer, ByVal type As DocketExtended.DataType, ByRef dailyPriceListInfo As PriceList, ByRef weeklyPriceListInfo As PriceList, ByRef monthlyPriceListInfo As PriceList) As Boolean
            Try
                dailyPriceListInfo = PriceList.SelectPriceList(priceListID)
                If dailyPriceListInfo Is Nothing Then
                    Dim ErrorMessage As String = "Invalid price list, please check customer price list and try again."
                    sendResult("Job ID:" & bookingID & ". " & ErrorMessage)
                    result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, ErrorMessage, False))
                    result.NoOfJobsFailed += 1
                    Return False
                End If
                ' Only a type of -1 leads to the child lookup; any other value returns at once
                ' with the same list in all three outputs.
                If dailyPriceListInfo.PriceListType <> -1 Then
                    weeklyPriceListInfo = dailyPriceListInfo
                    monthlyPriceListInfo = dailyPriceListInfo
                    Return True
                End If

                Dim selectedPriceList As PriceList = dailyPriceListInfo
                Dim childPriceLists As List(Of PriceList) = PriceListExtended.SelectAllAsPriceList_ByParentID(selectedPriceList.PriceListID)
                ' No children, or a Nothing list, also means the one list serves every period.
                If childPriceLists Is Nothing OrElse childPriceLists.Count = 0 Then
                    weeklyPriceListInfo = selectedPriceList
                    monthlyPriceListInfo = selectedPriceList
                    Return True
                End If

                ' Each child is taken for the period its type names; if two children share a type,
                ' the later one wins, and children of other types are ignored.
                For Each childPriceList As PriceList In childPriceLists
                    Select Case childPriceList.PriceListType
                        Case PriceListExtended.PriceListTypeEnum.Daily
                            dailyPriceListInfo = childPriceList
                        Case PriceListExtended.PriceListTypeEnum.Weekly
                            weeklyPriceListInfo = childPriceList
                        Case PriceListExtended.PriceListTypeEnum.Monthly
                            monthlyPriceListInfo = childPriceList
                    End Select
                Next

                If dailyPriceListInfo Is Nothing Then
                    dailyPriceListInfo = selectedPriceList
                End If

                ' Weekly and monthly fall back to the parent only if they are still Nothing after
                ' the loop; a value the caller passed in through the ByRef stays.
                If weeklyPriceListInfo Is Nothing Then
                    weeklyPriceListInfo = selectedPriceList
                End If

                If monthlyPriceListInfo Is Nothing Then
                    monthlyPriceListInfo = selectedPriceList
                End If

                Return True
            Catch ex As Exception
                LogError.Write(System.Reflection.MethodInfo.GetCurrentMethod.Name, "Loading customer price list - operation was interrupted due to a system error.", "Please check the error below and try again.", ex)
                Return False
            End Try
        End Function



        ''' <summary>
        ''' Counts Monday-to-Friday days from StartDate to EndDate, both ends included. For a
        ''' Friday-to-Monday range the loop visits four days and returns 2. If EndDate is before
        ''' StartDate the loop does not run and the result is 0.
        ''' </summary>
        Public Shared Function WeekDaysBetweenDates(StartDate As Date, EndDate As Date) As Integer
            Dim WorkingDays As Integer
            Dim HolidayDays As Integer

            For DateRange As Integer = 0 To DateDiff(DateInterval.Day, StartDate, EndDate)
                If DateAdd(DateInterval.Day, DateRange, StartDate).DayOfWeek = DayOfWeek.Saturday Or DateAdd(DateInterval.Day, DateRange, StartDate).DayOfWeek = DayOfWeek.Sunday Then
                    HolidayDays += 1
                    Continue For
                End If

                WorkingDays += 1
            Next

            Return WorkingDays
        End Function

        ''' <summary>
        ''' Same walk as WeekDaysBetweenDates but returns the Saturday and Sunday count, so the two
        ''' results add up to the days in the range; Friday-to-Monday gives 2.
        ''' </summary>
        Public Shared Function WeekendsBetweenDates(StartDate As Date, EndDate As Date) As Integer
            Dim WorkingDays As Integer
            Dim HolidayDays As Integer

            For DateRange As Integer = 0 To DateDiff(DateInterval.Day, StartDate, EndDate)
                If DateAdd(DateInterval.Day, DateRange, StartDate).DayOfWeek = DayOfWeek.Saturday Or DateAdd(DateInterval.Day, DateRange, StartDate).DayOfWeek = DayOfWeek.Sunday Then
                    HolidayDays += 1
                    Continue For
                End If

                WorkingDays += 1
            Next

            Return HolidayDays
        End Function
        ''' <summary>
        ''' Turns a booking range into whole five-weekday weeks plus leftover weekdays, net of
        ''' stand-downs. When the hire continues into the next month, a partial block is first
        ''' pushed out to a multiple of five or pulled back, moving bookingEndDate and setting
        ''' EndDateChanged; the caller sees the new end date through the ByRef. noOfMonths is reset
        ''' to 0 and not set again here.
        ''' </summary>
        Private Shared Function CalculateNumberOfDaysWeeksMonths(ByVal bookingDate As Date,
                                         ByRef bookingEndDate As Date,
                                         ByVal type As DocketExtended.DataType,
                                         ByRef noOfDays As Integer,
                                         ByRef noOfWeeks As Integer, ByRef noOfMonths As Integer, BookingID As Integer, RealLastDay As Date, ContinuesNextMonth As Boolean, ByRef EndDateChanged As Boolean, ByRef StandDowns As Integer, ByRef StandDownDays As List(Of Date)) As Boolean
            Try
                noOfDays = 0
                noOfWeeks = 0
                noOfMonths = 0
                Dim noOfDaysInWeek As Integer = 1
                ''' Calculate number of days/weeks/months
                noOfDaysInWeek = WeekDaysBetweenDates(bookingDate, bookingEndDate)
                ' A range made only of weekend days would otherwise count 0, so its weekend days
                ' are counted instead; Saturday-to-Sunday counts as 2.
                If noOfDaysInWeek = 0 Then
                    noOfDaysInWeek = WeekendsBetweenDates(bookingDate, bookingEndDate)
                End If
                Dim DaysNeeded As Integer = 0
                Dim DaysToSubtract As Integer = 0
                'Figure out how many days to add to first week
                Select Case noOfDaysInWeek
                    ' DaysNeeded is how many weekdays would complete the current block of five: 3
                    ' weekdays need 2, 8 need 2. Exact multiples of five and counts of 20 or more
                    ' leave it at 0, which skips the month-end adjustment below. DaysToSubtract is
                    ' 0 in every case.
                    Case 1 To 4
                        DaysNeeded = 5 - noOfDaysInWeek
                        DaysToSubtract = 0
                    Case 6 To 9
                        DaysNeeded = 10 - noOfDaysInWeek
                        DaysToSubtract = 0
                    Case 11 To 14
                        DaysNeeded = 15 - noOfDaysInWeek
                        DaysToSubtract = 0
                    Case 16 To 19
                        DaysNeeded = 20 - noOfDaysInWeek
                        DaysToSubtract = 0
                End Select

                ' Runs only when the hire continues into next month and the block is partial. With
                ' DaysNeeded 4 (a count of 1, 6, 11 or 16) the end steps back; if enough days
                ' remain before RealLastDay it walks forward; otherwise the partial block is
                ' dropped.
                If ContinuesNextMonth AndAlso DaysNeeded > 0 Then
                    'add days to end of month
                    Dim DaysToReturnTo As Integer = 0
                    Dim StartOfNextMonth As Date = DateAdd(DateInterval.Month, 1, bookingEndDate)
                    ' Example: 6 weekdays give DaysNeeded 4, so DaysToReturnTo is 1,
                    ' bookingEndDate moves back one calendar day and the count becomes 5. The
                    ' Select then snaps counts in 5–7, 12–14, 19–21 and 26–28 down to a multiple
                    ' of five.
                    If DaysNeeded > 3 Then
                        DaysToReturnTo = 5 - DaysNeeded
                        bookingEndDate = DateAdd(DateInterval.Day, -DaysToReturnTo, bookingEndDate)
                        noOfDaysInWeek = noOfDaysInWeek - DaysToReturnTo
                        EndDateChanged = True
                        Select Case noOfDaysInWeek
                            Case 5 To 7
                                noOfDaysInWeek = 5
                            Case 12 To 14
                                noOfDaysInWeek = 10
                            Case 19 To 21
                                noOfDaysInWeek = 15
                            Case 26 To 28
                                noOfDaysInWeek = 20
                        End Select

                    ElseIf DateDiff(DateInterval.Day, bookingEndDate, RealLastDay) >= DaysNeeded Then
                        'move forward
                        Dim EndDate As Date = DateAdd(DateInterval.Day, 1, bookingEndDate)
                        ' The walk starts the day after the current end; the guard above only
                        ' requires DaysNeeded calendar days up to RealLastDay, weekend days
                        ' included.
                        Dim DaysBack As Integer = 0
                        Dim Done As Boolean = False
                        ' EndDate walks forward one day at a time. Weekend days add one to the
                        ' count without counting towards DaysNeeded, and the loop ends on the
                        ' DaysNeeded-th weekday.
                        Do Until Done
                            If WeekDaysBetweenDates(EndDate, EndDate) = 0 Then
                                'its the weekend, add it and move on
                                EndDate = DateAdd(DateInterval.Day, 1, EndDate)
                                noOfDaysInWeek = noOfDaysInWeek + 1
                            Else
                                DaysBack += 1
                                noOfDaysInWeek = noOfDaysInWeek + 1
                                If DaysNeeded = DaysBack Then
                                    'we are done, exit loop
                                    bookingEndDate = EndDate
                                    EndDateChanged = True
                                    Done = True
                                    ' Example: a Tuesday-to-Thursday range counts 3 and needs 2.
                                    ' Friday adds one, Saturday and Sunday add two more, and
                                    ' Monday is the second weekday. The end becomes Monday and the
                                    ' count of 7 snaps to 5. The recount below replaces this value
                                    ' whenever the new end is after the start.
                                    Select Case noOfDaysInWeek
                                        Case 5 To 7
                                            noOfDaysInWeek = 5
                                        Case 12 To 14
                                            noOfDaysInWeek = 10
                                        Case 19 To 21
                                            noOfDaysInWeek = 15
                                        Case 26 To 28
                                            noOfDaysInWeek = 20
                                    End Select

                                Else
                                    EndDate = DateAdd(DateInterval.Day, 1, EndDate)
                                End If
                            End If
                        Loop

                    Else
                        'all month
                        If noOfDaysInWeek > 7 Then
                            ' With DaysToSubtract at 0, both branches take the whole count. The
                            ' end date steps back that many calendar days and the count goes to 0;
                            ' for example, 3 weekdays move the end back three days.
                            DaysToReturnTo = noOfDaysInWeek - DaysToSubtract
                        Else
                            DaysToReturnTo = noOfDaysInWeek
                        End If
                        bookingEndDate = DateAdd(DateInterval.Day, -DaysToReturnTo, bookingEndDate)
                        noOfDaysInWeek = noOfDaysInWeek - DaysToReturnTo
                        EndDateChanged = True

                    End If
                End If

                ' The count is recomputed from the new end date whenever it is later than the
                ' start, replacing the adjusted or snapped value. EndDateChanged is only ever set
                ' to True in this method, so a True passed in by the caller also forces the
                ' recount.
                If EndDateChanged AndAlso DateDiff(DateInterval.Day, bookingDate, bookingEndDate) > 0 Then
                    noOfDaysInWeek = WeekDaysBetweenDates(bookingDate, bookingEndDate)
                End If

                ' SelectAllStandDowns returns the stand-down count for the final range and also
                ' fills StandDownDays.
                StandDowns = BookingExtended.SelectAllStandDowns(BookingID, bookingDate, bookingEndDate, StandDownDays)
                noOfDaysInWeek = noOfDaysInWeek - StandDowns
                ' Five weekdays make a week and the remainder are days: 13 weekdays with 1
                ' stand-down leave 12, giving 2 weeks and 2 days. Math.Floor returns a Double that
                ' is converted to Integer on assignment.
                noOfWeeks = Math.Floor(noOfDaysInWeek / 5)
                noOfDays = noOfDaysInWeek - (noOfWeeks * 5)
                Return True

            Catch ex As Exception
                ' On failure the ByRef outputs keep whatever was assigned before the exception.
                LogError.Write("System error calculating duration of booking.", "Calculating duration of booking - operation was interrupted due to a system error.", "Please check the error below and try again.", ex)
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Adds docket items in up to three segments. Months are passed as noOfMonths*4 against the
        ''' weekly price list. Then come the weeks, then the leftover days from just after the weeks
        ''' through the original end date. Each add call's Boolean becomes the result, and the first
        ''' False returns at once. With no months, weeks or days nothing is added and True is
        ''' returned.
        ''' </summary>
        Private Shared Function AddMachineAndAttachmentsForAllPricesToDocketList(ByVal bookingID As Integer,
                                                ByVal bookingDate As Date,
                                                ByVal bookingEndDate As Date,
                                                ByVal jobAddress As String,
                                                ByVal machineInfo As Machine,
                                                ByVal noOfDays As Integer,
                                                ByVal noOfWeeks As Integer,
                                                ByVal noOfMonths As Integer,
                                                ByVal docketMachineTemplate As String,
                                                ByVal docketMachineAttachmentTemplate As String,
                                                ByVal dailyPriceListInfo As PriceList,
                                                ByVal weeklyPriceListInfo As PriceList,
                                                ByVal monthlyPriceListInfo As PriceList,
                                                ByVal row As DataRow,
                                                ByRef listOfDocketItems As List(Of DocketItem),
                                                ByVal sendResult As EventsClass.DelegateStatusEventHandler, ByVal siteAddress As String, ByVal asset As String, ByVal siteName As String, NoDelivery As Boolean, NoPickup As Boolean, InternalJobNo As String, OffHired As Boolean) As Boolean
            Try
                Dim chargeTheDayOnly As Boolean = True
                Dim daysWereAdded As Boolean = False
                Dim weeksWereAdded As Boolean = False
                If noOfMonths > 0 Then
                    chargeTheDayOnly = AddMachineAndAttachmentsToDocketList(bookingID, bookingDate, bookingEndDate, jobAddress, machineInfo, docketMachineTemplate, docketMachineAttachmentTemplate, weeklyPriceListInfo, row, noOfMonths * 4, listOfDocketItems, sendResult, siteAddress, asset, siteName, NoDelivery, NoPickup, InternalJobNo, daysWereAdded, weeksWereAdded)
                    If Not chargeTheDayOnly Then Return chargeTheDayOnly
                End If
                ' The original end is kept because bookingEndDate may be shortened for the weekly
                ' segment, while the daily segment must still run to the real end.
                Dim tempBookingEndDate As Date = bookingEndDate
                If noOfWeeks > 0 Then
                    If noOfDays > 0 Then
                        ' Example: 2 weeks and 3 days from a Monday give a weekly end of start
                        ' plus 13 days, a Sunday, and the days then start on the next Monday. With
                        ' no leftover days the weekly segment keeps the full end date and
                        ' weeksWereAdded is True.
                        bookingEndDate = DateAdd(DateInterval.Day, noOfWeeks * 7 - 1, bookingDate)
                        weeksWereAdded = False
                    Else
                        weeksWereAdded = True
                    End If

                    chargeTheDayOnly = AddWeeklyMachineAndAttachmentsToDocketList(bookingID, bookingDate, bookingEndDate, jobAddress, machineInfo, docketMachineTemplate, docketMachineAttachmentTemplate, weeklyPriceListInfo, row, noOfWeeks, listOfDocketItems, sendResult, siteAddress, asset, siteName, NoDelivery, NoPickup, InternalJobNo, daysWereAdded, weeksWereAdded)
                    If Not chargeTheDayOnly Then Return chargeTheDayOnly

                End If

                ''' Calculate price where days is chargable against
                If noOfWeeks > 0 Then
                    ' The flags for the daily call are set here: daysWereAdded becomes True when
                    ' weeks were charged, and weeksWereAdded is forced True whenever there are
                    ' leftover days.
                    daysWereAdded = True
                End If
                If noOfDays > 0 Then
                    weeksWereAdded = True
                    If noOfWeeks > 0 Then
                        ' The daily segment starts right after the whole weeks, noOfWeeks*7
                        ' calendar days after the booking start.
                        bookingDate = DateAdd(DateInterval.Day, noOfWeeks * 7, bookingDate)
                    End If

                    ' When weeks were charged, the leftover days are priced from the weekly list;
                    ' otherwise from the daily list.
                    If daysWereAdded Then
                        chargeTheDayOnly = AddDailyMachineAndAttachmentsToDocketList(bookingID, bookingDate, tempBookingEndDate, jobAddress, machineInfo, docketMachineTemplate, docketMachineAttachmentTemplate, weeklyPriceListInfo, row, noOfDays, listOfDocketItems, sendResult, siteAddress, asset, siteName, NoDelivery, NoPickup, InternalJobNo, daysWereAdded, weeksWereAdded)
                    Else
                        chargeTheDayOnly = AddDailyMachineAndAttachmentsToDocketList(bookingID, bookingDate, tempBookingEndDate, jobAddress, machineInfo, docketMachineTemplate, docketMachineAttachmentTemplate, dailyPriceListInfo, row, noOfDays, listOfDocketItems, sendResult, siteAddress, asset, siteName, NoDelivery, NoPickup, InternalJobNo, daysWereAdded, weeksWereAdded)
                    End If
                    Return chargeTheDayOnly
                End If
                Return chargeTheDayOnly
            Catch ex As Exception
                ' Exceptions are logged and return False; items already added stay in
                ' listOfDocketItems.
                LogError.Write("System error adding machine and attachements to docket.", "Adding machine and attachements to docket - operation was interrupted due to a system error.", "Please check the error below and try again.", ex)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Appends a notes item with the text "Hire not complete yet" and today's short date. The
        ''' item is added even if InitializeDocketItem fails; only the return value reports that.
        ''' </summary>
        Private Shared Function AddHireNotComplete(ByRef listOfDocketItems As List(Of DocketItem), ByVal sendResult As EventsClass.DelegateStatusEventHandler) As Boolean
            Dim booReturnVal As Boolean = True
            Dim listName As String = String.Empty
            Dim item As DocketItem = Nothing
            listName &= "Hire not complete yet"

            If Not DocketExtended.InitializeDocketItem(item, "NOTES", FormatDateTime(Now, DateFormat.ShortDate), listName, 0, 1, True, -1, 0, -1, DocketItemExtended.DocketItemType.Notes) Then
                booReturnVal = False
            End If

            listOfDocketItems.Add(item)
            Return booReturnVal
        End Function

        ''' <summary>
        ''' Same as AddHireNotComplete but with the caller's stand-down text, and Days passed where
        ''' that method passes 1.
        ''' </summary>
        Private Shared Function AddStandDownsToDocketList(StandDownString As String, ByRef listOfDocketItems As List(Of DocketItem), ByVal sendResult As EventsClass.DelegateStatusEventHandler, Days As Integer) As Boolean
            Dim booReturnVal As Boolean = True
            Dim listName As String = String.Empty
            Dim item As DocketItem = Nothing
            listName &= StandDownString

            If Not DocketExtended.InitializeDocketItem(item, "NOTES", FormatDateTime(Now, DateFormat.ShortDate), listName, 0, Days, True, -1, 0, -1, DocketItemExtended.DocketItemType.Notes) Then
                booReturnVal = False
            End If

            listOfDocketItems.Add(item)
            Return booReturnVal
        End Function
    End Class
End Namespace
