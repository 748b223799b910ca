' Builds the docket lines for one hire booking, charged either by the week or by the day, and
' appends them to a list that the caller owns. Each method loads the booking's attachments, the
' price list rows for the machine and the booking's own charges. It then walks the price rows: the
' row with AttachmentID -1 becomes the machine line, and each row that matches a booked attachment
' becomes an attachment line. When ProcessTransport is set, delivery and pick-up lines are added
' from the first and last bookings of the recurring series, using -2 and -3 as markers so that a
' list already holding such a line does not get a second one. Pricing gaps are reported through
' the sendResult delegate and make the method return False, as does any exception, which is
' logged; lines added before a failure stay in the list.
Imports System.Windows.Forms
Imports Braletix.Library.EventsClass
Imports Braletix.Library.Errors

Namespace DAL
    Partial Public Class DocketExtended

        ''' <summary>
        ''' Weekly variant, where units is the number of weeks. It returns True only when every line
        ''' it tried to build was initialised and no transport price was missing. A False result
        ''' does not roll back lines already appended to listOfDocketItems.
        ''' </summary>
        Private Shared Function AddWeeklyMachineAndAttachmentsToDocketList(bookingID As Integer, bookingDate As DateTime, bookingEndDate As DateTime, jobAddress As String, machineInfo As Machine, docketMachineTemplate As String, docketMachineAttachmentTemplate As String, priceListInfo As PriceList, row As DataRow, units As Double, ByRef listOfDocketItems As List(Of DocketItem), sendResult As DelegateStatusEventHandler, siteAddress As String, asset As String, siteName As String, NoDelivery As Boolean, NoPickup As Boolean, InternalJobNo As String, SpecialPricing As Boolean, ProcessTransport As Boolean) As Boolean

            Try
                ' Returns before any lookup or list change, so a missing price list leaves the
                ' caller's list exactly as it was.
                If priceListInfo Is Nothing Then Return False

                Dim docketItemDescription = String.Empty
                Dim newDocketItem As DocketItem = Nothing
                Dim returnResult = True
                Dim offHireDate = DateTime.MinValue
                Dim deliveryDate = DateTime.MinValue
                Dim pickUpDate = DateTime.MinValue

                ' Both lookups run once per call. Their results drive the price-row loop below and
                ' the transport price search later on.
                Dim attachmentsList = BookingAttachmentExtended.SelectBookingAttachmentsAsList(bookingID)
                Dim priceListItemsList = PriceListItemExtended.SelectAllPriceListItemsByMachineIDAndPriceListID(machineInfo.MachineID, priceListInfo.PriceListID)

                'get the daily and weekly charges
                Dim weeklyCharge As Decimal = 0
                Dim dailyCharge As Decimal = 0
                ' If the booking cannot be loaded, both charges stay 0 and the machine line falls
                ' back to the price list's default price.
                Dim bookingInfo = Booking.SelectBooking(bookingID)
                If bookingInfo IsNot Nothing Then
                    weeklyCharge = bookingInfo.WeeklyCharge
                    dailyCharge = bookingInfo.DailyCharge
                End If

                ' If the lookup returns Nothing, this loop throws and control ends in the Catch,
                ' which returns False. The order of the rows matters, because the machine row
                ' changes bookingEndDate for any attachment rows that come after it.
                For Each priceItem In priceListItemsList
                    ' Add first line (machine)
                    If priceItem.AttachmentID = -1 Then

                        ' The OffHireDate cell falls back to the booking end date when it is
                        ' missing, DBNull or not parseable as a date. TryParse already fills
                        ' offHireDate on success, and the Else branch parses it again from the
                        ' text.
                        If row("OffHireDate") Is Nothing OrElse row("OffHireDate") Is DBNull.Value OrElse Not DateTime.TryParse(row("OffHireDate"), offHireDate) Then
                            offHireDate = bookingEndDate
                        Else
                            ' The booking end date is replaced here so that attachment
                            ' descriptions built later in this loop show the off-hire date as
                            ' their end date. The machine line's own description does not use
                            ' bookingEndDate.
                            offHireDate = DateTime.Parse(row("OffHireDate").ToString)

                            ''hit a snag date for one docket will be wrong for the other
                            bookingEndDate = offHireDate 'this makes the docket description be adjusted in line with the date issues we need
                        End If

                        ' Build Description when there is a new machine
                        Dim weeklyCalc As Double = units 'units indicate the number of weeks
                        ' The end date shown is computed from the week count, not from the stored
                        ' end date. For example, 2 weeks gives AddDays(2 * 7 - 1) = AddDays(13),
                        ' so a start on the 1st shows To: the 14th. Fractional weeks add
                        ' part-days, which the dd/MMM/yyyy format drops.
                        Dim toDateCalc As DateTime = bookingDate.AddDays((weeklyCalc) * 7 - 1)
                        Dim supplierMachineAssetID = SupplierMachineConfigExtended.getSupplierMachineAssetID_ByBookingID(bookingID)
                        ' The description starts with the supplier asset ID looked up for this
                        ' booking, followed by the machine name, the date range and the job
                        ' address. The templates passed in are not used for this line.
                        docketItemDescription = supplierMachineAssetID & " - " & machineInfo.MachineName & ", " &
                            "From: " & bookingDate.ToString("dd/MMM/yyyy") & " To: " & toDateCalc.ToString("dd/MMM/yyyy") & " at " & jobAddress

                        ' The booking's weekly charge overrides the price list default whenever it
                        ' is above zero. For example, a default of 600 with a weekly charge of 750
                        ' gives 750.
                        Dim PriceForThisMachine As Double = priceItem.DefaultPrice
                        If weeklyCharge > 0 Then
                            PriceForThisMachine = weeklyCharge
                        End If

                        'Feb 2024, discount when sign off before fixing
                        If SpecialPricing Then
                            ' Applied after the weekly-charge override. For example, a weekly
                            ' charge of 750 becomes 150 per unit.
                            PriceForThisMachine /= 5

                        End If

                        ' The machine line is dated with the off-hire date and carries the row's
                        ' SupplierMachineID as its item ID. On failure, Exit For leaves the
                        ' price-row loop, so later attachment rows are skipped, but transport
                        ' lines are still processed below.
                        If Not InitializeDocketItem(newDocketItem, priceItem.AccountItemID, offHireDate, docketItemDescription, PriceForThisMachine, units, True, -1, 0, row("SupplierMachineID"), DocketItemExtended.DocketItemType.Machine) Then returnResult = False : Exit For
                        listOfDocketItems.Add(newDocketItem)

                        ' Add line for each attachment (if there are any)
                    ElseIf attachmentsList IsNot Nothing Then

                        ' Each price row is compared with every booked attachment. Two booked
                        ' attachments with the same AttachmentID would each produce a line from
                        ' this row.
                        For Each bookingAttachment In attachmentsList

                            If priceItem.AttachmentID.Equals(bookingAttachment.AttachmentID) Then

                                ' The description comes from the attachment template and is given
                                ' bookingEndDate. That value may already have been replaced by the
                                ' off-hire date if the machine row was processed earlier in the
                                ' loop.
                                docketItemDescription = GetMachineAttachmentFieldValue(docketMachineAttachmentTemplate, machineInfo.MachineName &
                                                                                             " with " & bookingAttachment.AttachmentName, bookingAttachment.AttachmentName, bookingID.ToString,
                                                                                          bookingDate, bookingEndDate, jobAddress, InternalJobNo)

                                ' Attachments always use the price list default. Only
                                ' SpecialPricing changes the amount; the booking's weekly charge
                                ' does not apply here.
                                Dim PriceForAttachment As Double = priceItem.DefaultPrice
                                'Feb 2024, discount when sign off before fixing
                                If SpecialPricing Then
                                    PriceForAttachment /= 5

                                End If

                                ' Attachment lines are dated with the booking start date and carry
                                ' the AttachmentID as their item ID. This Exit For leaves only the
                                ' attachment loop, so the next price row is still processed, with
                                ' returnResult already False.
                                If Not InitializeDocketItem(newDocketItem, priceItem.AccountItemID, bookingDate, docketItemDescription, PriceForAttachment, units, True, -1, 0, bookingAttachment.AttachmentID, DocketItemExtended.DocketItemType.Attachment) Then returnResult = False : Exit For
                                listOfDocketItems.Add(newDocketItem)

                            End If

                        Next

                    End If

                Next

                ' These three values are reset again for each transport entry, so a price or
                ' account from one entry cannot carry over to the next.
                Dim priceListItemTransport As PriceListItem = Nothing
                Dim priceTransport As Double = 0
                Dim accountTransport As String = String.Empty
                ' Transport lines are charged once, whatever the week count was. Because units is
                ' passed ByVal, the caller's value is unchanged.
                units = 1
                If ProcessTransport Then
                    ' Deliveries are read from the first booking of the recurring series, because
                    ' delivery belongs at the start of the hire.
                    Dim deliveryPickUpList = BookingPickUpDelivery.SelectAllAsList_ByBookingID(BookingRecurringExtended.GetRecurringBookingFirstID(bookingID))
                    If deliveryPickUpList IsNot Nothing AndAlso deliveryPickUpList.Count > 0 Then
                        For Each item As BookingPickUpDelivery In deliveryPickUpList
                            priceListItemTransport = Nothing
                            priceTransport = 0
                            accountTransport = String.Empty
                            ' Only Delivery entries are used from this list; any pick-up entries
                            ' in it are ignored here and handled by the loop over the last
                            ' booking.
                            If item.Type = BookingPickUpDelivery.TypeEnum.Delivery Then
                                ' This is a delivery
                                If NoDelivery Then 'skip the delivery
                                Else
                                    ' The -2 marker lets repeated calls that share one list add a
                                    ' single delivery line between them. An existing line with ID
                                    ' -2 makes this entry a no-op.
                                    Dim CheckDeliveryItemList = (From f In listOfDocketItems Where f.ID.Equals(-2) Select f)
                                    If CheckDeliveryItemList IsNot Nothing AndAlso CheckDeliveryItemList.Count > 0 Then
                                        'Delivery is already on the list
                                        CheckDeliveryItemList = Nothing
                                    Else
                                        CheckDeliveryItemList = Nothing
                                        If priceListItemsList IsNot Nothing AndAlso priceListItemsList.Count > 0 Then
                                            ' The price list row with AttachmentID -2 holds the
                                            ' default delivery price and its account item. Only
                                            ' the first such row is used.
                                            Dim priceListItemTransportList = (From p In priceListItemsList Where p.AttachmentID.Equals(-2) Select p)
                                            If priceListItemTransportList IsNot Nothing AndAlso priceListItemTransportList.Count > 0 Then
                                                priceListItemTransport = priceListItemTransportList.ElementAtOrDefault(0)
                                            End If
                                        End If
                                        ' A positive rate on the booking wins. Otherwise the price
                                        ' list default is used; for example, a rate of 0 with a
                                        ' default of 120 gives 120.
                                        If item.Rate <= 0 Then
                                            ' No price when creating a new delivery
                                            ' We will use the default price list price for the machine
                                            If priceListItemTransport IsNot Nothing Then
                                                priceTransport = priceListItemTransport.DefaultPrice
                                            Else
                                                ' The user is told about the gap, and Exit For ends
                                                ' the delivery loop without adding a line. The
                                                ' pick-up pass below still runs.
                                                sendResult(String.Concat("Job ID:", bookingID, ". This job has a Delivery with no pricing set, you will need to ", "adjust in the docket line or adjust the Price List for this Machine!"))
                                                returnResult = False
                                                Exit For
                                            End If
                                        Else
                                            ' We have a price when creating a delivery
                                            priceTransport = item.Rate 'transportPrice <- booking.BookingPickUpDelivery
                                        End If
                                        ' With a positive booking rate but no -2 price row, the
                                        ' line is still built, with an empty account item ID.
                                        If priceListItemTransport IsNot Nothing Then
                                            accountTransport = priceListItemTransport.AccountItemID
                                        End If

                                        'This is a temporary fix
                                        docketItemDescription = "Delivery"
                                        ' The date falls back from the actual date to the
                                        ' estimated date and then to the booking start. An actual
                                        ' date left at DateTime.MinValue (year 1) therefore uses
                                        ' the estimate.
                                        If item.ActualDate.Year > 1900 Then
                                            deliveryDate = item.ActualDate
                                        ElseIf item.EstimatedDate.HasValue Then
                                            deliveryDate = item.EstimatedDate.Value
                                        Else 'start with the booking date if there is nothing on record for the travel
                                            deliveryDate = bookingDate
                                        End If
                                        ' Passes -2 as the item ID, which the duplicate check
                                        ' above looks for on later passes.
                                        If Not InitializeDocketItem(newDocketItem, accountTransport, deliveryDate, docketItemDescription, priceTransport, units, True, -1, 0, -2, DocketItemExtended.DocketItemType.Machine) Then returnResult = False : Exit For
                                        listOfDocketItems.Add(newDocketItem)
                                    End If
                                End If
                            End If
                        Next
                        deliveryPickUpList = Nothing
                    End If
                    ' This is a pickup
                    deliveryPickUpList = BookingPickUpDelivery.SelectAllAsList_ByBookingID(BookingRecurringExtended.GetRecurringBookingLastID(bookingID))
                    ' Pick-ups are read from the last booking of the recurring series, and only
                    ' PickUp entries are taken from it. This block runs whether or not the
                    ' delivery pass succeeded.
                    If deliveryPickUpList IsNot Nothing AndAlso deliveryPickUpList.Count > 0 Then
                        For Each item As BookingPickUpDelivery In deliveryPickUpList
                            priceListItemTransport = Nothing
                            priceTransport = 0
                            accountTransport = String.Empty
                            If item.Type = BookingPickUpDelivery.TypeEnum.PickUp Then
                                If NoPickup Then 'skip the pickup
                                Else
                                    ' Like the delivery check, an existing line with ID -3 means
                                    ' no second pick-up line is added to the shared list.
                                    Dim CheckPickupItemList = (From f In listOfDocketItems Where f.ID.Equals(-3) Select f)
                                    If CheckPickupItemList IsNot Nothing AndAlso CheckPickupItemList.Count > 0 Then
                                        CheckPickupItemList = Nothing
                                    Else
                                        CheckPickupItemList = Nothing
                                        If priceListItemsList IsNot Nothing AndAlso priceListItemsList.Count > 0 Then
                                            ' The price list row with AttachmentID -3 holds the
                                            ' default pick-up price and its account item. Only the
                                            ' first such row is used.
                                            Dim priceListItemTransportList = (From p In priceListItemsList Where p.AttachmentID.Equals(-3) Select p)
                                            If priceListItemTransportList IsNot Nothing AndAlso priceListItemTransportList.Count > 0 Then
                                                priceListItemTransport = priceListItemTransportList.ElementAtOrDefault(0)
                                            End If
                                        End If
                                        ' Same precedence as delivery: a positive booking rate,
                                        ' otherwise the -3 row's default, otherwise an error.
                                        If item.Rate <= 0 Then
                                            If priceListItemTransport IsNot Nothing Then
                                                priceTransport = priceListItemTransport.DefaultPrice
                                                ' No price when creating a new delivery
                                                ' We will use the default price list price for the machine
                                            Else

                                                ' The message is sent and Exit For ends only the
                                                ' pick-up loop. The method then returns False.
                                                sendResult(String.Concat("Job ID:", bookingID, ". This job has a Pick-up with no pricing set, you will need to ",
                                                                         "adjust in the docket line or adjust the Price List for this Machine!"))
                                                returnResult = False
                                                Exit For

                                            End If

                                        Else


                                            ' We have a price when creating a delivery
                                            priceTransport = item.Rate

                                        End If
                                        If priceListItemTransport IsNot Nothing Then
                                            accountTransport = priceListItemTransport.AccountItemID
                                        End If

                                        'This is a temporary fix
                                        docketItemDescription = "Pick-up"
                                        ' The date is chosen with the same fallback order as the
                                        ' delivery date: actual, then estimated, then booking
                                        ' start.
                                        If item.ActualDate.Year > 1900 Then
                                            pickUpDate = item.ActualDate
                                        ElseIf item.EstimatedDate.HasValue Then
                                            pickUpDate = item.EstimatedDate.Value
                                        Else 'start with the booking date if there is nothing on record for the travel
                                            pickUpDate = bookingDate
                                        End If
                                        ' Passes -3 as the item ID so later calls sharing this
                                        ' list can detect the pick-up line.
                                        If Not InitializeDocketItem(newDocketItem, accountTransport, pickUpDate, docketItemDescription, priceTransport, units, True, -1, 0, -3, DocketItemExtended.DocketItemType.Machine) Then returnResult = False : Exit For
                                        listOfDocketItems.Add(newDocketItem)

                                    End If

                                End If
                            End If
                        Next
                        deliveryPickUpList = Nothing
                    End If
                End If

                ' Drops the local references only; the caller's list and its new lines are not
                ' affected.
                priceListItemsList = Nothing
                attachmentsList = Nothing

                ' True only if no line failed and no transport price was missing along the way.
                Return returnResult

            Catch ex As Exception
                ' Display generic message
                LogError.Write("System error adding machine and attachements to docket.",
                               "Adding machine and attachements to docket - operation was interrupted due to a system error.",
                               "Please check the error below and try again.",
                               ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                ' Any exception, including a Nothing machine or price row list, is logged with a
                ' message box and reported as False. Lines already appended remain in the caller's
                ' list.
                Return False
            End Try

        End Function


        ''' <summary>
        ''' Daily variant, where units is the number of days. It has the same inputs, list handling
        ''' and return rules as the weekly method. It differs in how the machine price and
        ''' description are derived, and it handles transport in one combined pass plus a fallback
        ''' pass for the pick-up.
        ''' </summary>
        Private Shared Function AddDailyMachineAndAttachmentsToDocketList(bookingID As Integer, bookingDate As DateTime, bookingEndDate As DateTime, jobAddress As String, machineInfo As Machine, docketMachineTemplate As String, docketMachineAttachmentTemplate As String, priceListInfo As PriceList, row As DataRow, units As Double, ByRef listOfDocketItems As List(Of DocketItem), sendResult As DelegateStatusEventHandler, siteAddress As String, asset As String, siteName As String, NoDelivery As Boolean, NoPickup As Boolean, InternalJobNo As String, SpecialPricing As Boolean, ProcessTransport As Boolean) As Boolean

            Try
                ' Returns before any lookup or list change, so the caller's list is untouched.
                If priceListInfo Is Nothing Then Return False

                Dim docketItemDescription = String.Empty
                Dim newDocketItem As DocketItem = Nothing
                Dim returnResult = True
                Dim offHireDate = DateTime.MinValue
                Dim deliveryDate = DateTime.MinValue
                Dim pickUpDate = DateTime.MinValue

                Dim attachmentsList = BookingAttachmentExtended.SelectBookingAttachmentsAsList(bookingID)
                ' If this lookup returns Nothing, the price-row loop below throws and the Catch
                ' returns False.
                Dim priceListItemsList = PriceListItemExtended.SelectAllPriceListItemsByMachineIDAndPriceListID(machineInfo.MachineID, priceListInfo.PriceListID)

                'get the daily and weekly charges
                Dim weeklyCharge As Decimal = 0
                Dim dailyCharge As Decimal = 0
                ' A missing booking leaves dailyCharge at 0, which sends the machine line to the
                ' divided default price below.
                Dim bookingInfo = Booking.SelectBooking(bookingID)
                If bookingInfo IsNot Nothing Then
                    weeklyCharge = bookingInfo.WeeklyCharge
                    dailyCharge = bookingInfo.DailyCharge
                End If

                ' Each price row is either the machine row (AttachmentID -1) or is matched against
                ' the booked attachments.
                For Each priceItem In priceListItemsList
                    ' Add first line (machine)
                    If priceItem.AttachmentID = -1 Then

                        ' Same fallback as the weekly method: no usable OffHireDate means the
                        ' booking end date is used. Here bookingEndDate itself is not replaced, so
                        ' attachment descriptions keep the original end date.
                        If row("OffHireDate") Is Nothing OrElse row("OffHireDate") Is DBNull.Value OrElse Not DateTime.TryParse(row("OffHireDate"), offHireDate) Then
                            offHireDate = bookingEndDate
                        Else
                            offHireDate = DateTime.Parse(row("OffHireDate").ToString)
                        End If

                        ' Build Description when there is a new machine
                        Dim supplierMachineAssetID = SupplierMachineConfigExtended.getSupplierMachineAssetID_ByBookingID(bookingID)
                        ' Unlike the weekly method, the To date is the stored booking end date
                        ' rather than one computed from units.
                        docketItemDescription = supplierMachineAssetID & " - " & machineInfo.MachineName & ", " & "From: " & bookingDate.ToString("dd/MMM/yyyy") & " To: " & bookingEndDate.ToString("dd/MMM/yyyy") & " at " & jobAddress

                        Dim PriceForThisMachine As Double = priceItem.DefaultPrice
                        ' A positive daily charge is used as is. Otherwise the default price is
                        ' divided by 5; for example, a default of 500 gives 100 per day.
                        ' SpecialPricing does not change the machine line in this method.
                        If dailyCharge > 0 Then
                            PriceForThisMachine = dailyCharge
                        Else
                            'jan 10 change on daily rate
                            PriceForThisMachine /= 5
                        End If

                        ' The machine line is dated with the off-hire date and uses
                        ' SupplierMachineID as its item ID. On failure, the loop over price rows
                        ' ends, but transport is still processed.
                        If Not InitializeDocketItem(newDocketItem, priceItem.AccountItemID, offHireDate, docketItemDescription, PriceForThisMachine, units, True, -1, 0, row("SupplierMachineID"), DocketItemExtended.DocketItemType.Machine) Then returnResult = False : Exit For
                        listOfDocketItems.Add(newDocketItem)

                        ' Add line for each attachment (if there are any)
                    ElseIf attachmentsList IsNot Nothing Then

                        For Each bookingAttachment In attachmentsList

                            ' Each matching booked attachment yields its own line from this price
                            ' row.
                            If priceItem.AttachmentID.Equals(bookingAttachment.AttachmentID) Then

                                docketItemDescription = GetMachineAttachmentFieldValue(docketMachineAttachmentTemplate, machineInfo.MachineName &
                                                                                             " with " & bookingAttachment.AttachmentName, bookingAttachment.AttachmentName, bookingID.ToString,
                                                                                          bookingDate, bookingEndDate, jobAddress, InternalJobNo)

                                ' Attachments start from the price list default, with no use of
                                ' the daily charge.
                                Dim PriceForAttachment As Double = priceItem.DefaultPrice
                                'Feb 2024, discount when sign off before fixing
                                If SpecialPricing Then
                                    ' For example, a default of 50 becomes 10 per day when
                                    ' SpecialPricing is set.
                                    PriceForAttachment /= 5

                                End If

                                ' This Exit For leaves only the attachment loop; later price rows
                                ' are still processed.
                                If Not InitializeDocketItem(newDocketItem, priceItem.AccountItemID, bookingDate, docketItemDescription, PriceForAttachment, units, True, -1, 0, bookingAttachment.AttachmentID, DocketItemExtended.DocketItemType.Attachment) Then returnResult = False : Exit For
                                listOfDocketItems.Add(newDocketItem)

                            End If

                        Next

                    End If

                Next

                Dim priceListItemTransport As PriceListItem = Nothing
                Dim priceTransport As Double = 0
                Dim accountTransport As String = String.Empty
                ' Transport lines are charged once, not per day. The caller's units value is
                ' unaffected because it is ByVal.
                units = 1
                ' Set only when a pick-up line is added. A delivery alone leaves it False, which
                ' triggers the fallback pass over the last booking below.
                Dim transPortAdded As Boolean = False
                If ProcessTransport Then
                    ' Both deliveries and pick-ups are read here from the first booking of the
                    ' recurring series, in a single loop.
                    Dim deliveryPickUpList = BookingPickUpDelivery.SelectAllAsList_ByBookingID(BookingRecurringExtended.GetRecurringBookingFirstID(bookingID))
                    If deliveryPickUpList IsNot Nothing AndAlso deliveryPickUpList.Count > 0 Then
                        For Each item As BookingPickUpDelivery In deliveryPickUpList
                            priceListItemTransport = Nothing
                            priceTransport = 0
                            accountTransport = String.Empty
                            ' Entry types other than Delivery and PickUp are skipped.
                            If item.Type = BookingPickUpDelivery.TypeEnum.Delivery Then
                                ' This is a delivery
                                If NoDelivery Then 'skip the delivery
                                Else
                                    ' An existing line with ID -2 in the shared list means this
                                    ' delivery is not added again.
                                    Dim CheckDeliveryItemList = (From f In listOfDocketItems Where f.ID.Equals(-2) Select f)
                                    If CheckDeliveryItemList IsNot Nothing AndAlso CheckDeliveryItemList.Count > 0 Then
                                        'Delivery is already on the list
                                        CheckDeliveryItemList = Nothing
                                    Else
                                        CheckDeliveryItemList = Nothing
                                        If priceListItemsList IsNot Nothing AndAlso priceListItemsList.Count > 0 Then
                                            ' The -2 price list row supplies the fallback delivery
                                            ' price and the account item.
                                            Dim priceListItemTransportList = (From p In priceListItemsList Where p.AttachmentID.Equals(-2) Select p)
                                            If priceListItemTransportList IsNot Nothing AndAlso priceListItemTransportList.Count > 0 Then
                                                priceListItemTransport = priceListItemTransportList.ElementAtOrDefault(0)
                                            End If
                                        End If
                                        ' A positive booking rate wins over the -2 row's default
                                        ' price.
                                        If item.Rate <= 0 Then
                                            ' No price when creating a new delivery
                                            ' We will use the default price list price for the machine
                                            If priceListItemTransport IsNot Nothing Then
                                                priceTransport = priceListItemTransport.DefaultPrice
                                            Else
                                                ' Exit For here ends the whole combined loop, so any
                                                ' pick-up entries after this delivery are not
                                                ' reached. The fallback pass below can still add the
                                                ' pick-up.
                                                sendResult(String.Concat("Job ID:", bookingID, ". This job has a Delivery with no pricing set, you will need to ", "adjust in the docket line or adjust the Price List for this Machine!"))
                                                returnResult = False
                                                Exit For
                                            End If
                                        Else
                                            ' We have a price when creating a delivery
                                            priceTransport = item.Rate 'transportPrice <- booking.BookingPickUpDelivery
                                        End If
                                        If priceListItemTransport IsNot Nothing Then
                                            ' With a positive rate but no -2 price row, the
                                            ' account item ID stays empty.
                                            accountTransport = priceListItemTransport.AccountItemID
                                        End If

                                        'This is a temporary fix
                                        docketItemDescription = "Delivery"
                                        ' This delivery test, like the pick-up tests, treats only
                                        ' a year after 1900 as a recorded actual date. Otherwise
                                        ' the estimate is used, and failing that the booking
                                        ' start.
                                        If item.ActualDate.Year > 1900 Then
                                            deliveryDate = item.ActualDate
                                        ElseIf item.EstimatedDate.HasValue Then
                                            deliveryDate = item.EstimatedDate.Value
                                        Else 'start with the booking date if there is nothing on record for the travel
                                            deliveryDate = bookingDate
                                        End If
                                        ' Uses -2 as the item ID so the duplicate check can find
                                        ' it.
                                        If Not InitializeDocketItem(newDocketItem, accountTransport, deliveryDate, docketItemDescription, priceTransport, units, True, -1, 0, -2, DocketItemExtended.DocketItemType.Machine) Then returnResult = False : Exit For
                                        listOfDocketItems.Add(newDocketItem)
                                    End If
                                End If
                            ElseIf item.Type = BookingPickUpDelivery.TypeEnum.PickUp Then
                                ' This is a pickup
                                If NoPickup Then 'skip the pickup
                                Else
                                    ' An existing line with ID -3 means this pick-up is skipped,
                                    ' and transPortAdded stays False.
                                    Dim CheckPickupItemList = (From f In listOfDocketItems Where f.ID.Equals(-3) Select f)
                                    If CheckPickupItemList IsNot Nothing AndAlso CheckPickupItemList.Count > 0 Then
                                        CheckPickupItemList = Nothing
                                    Else
                                        CheckPickupItemList = Nothing
                                        If priceListItemsList IsNot Nothing AndAlso priceListItemsList.Count > 0 Then
                                            ' The -3 price list row supplies the fallback pick-up
                                            ' price and account item.
                                            Dim priceListItemTransportList = (From p In priceListItemsList Where p.AttachmentID.Equals(-3) Select p)
                                            If priceListItemTransportList IsNot Nothing AndAlso priceListItemTransportList.Count > 0 Then
                                                priceListItemTransport = priceListItemTransportList.ElementAtOrDefault(0)
                                            End If
                                        End If
                                        ' A positive booking rate is used first; otherwise the -3
                                        ' default; otherwise an error.
                                        If item.Rate <= 0 Then
                                            If priceListItemTransport IsNot Nothing Then
                                                priceTransport = priceListItemTransport.DefaultPrice
                                                ' No price when creating a new delivery
                                                ' We will use the default price list price for the machine
                                            Else

                                                ' Exit For ends the combined loop; transPortAdded is
                                                ' still False, so the fallback pass runs and can hit
                                                ' the same message again.
                                                sendResult(String.Concat("Job ID:", bookingID, ". This job has a Pick-up with no pricing set, you will need to ",
                                                                         "adjust in the docket line or adjust the Price List for this Machine!"))
                                                returnResult = False
                                                Exit For

                                            End If

                                        Else


                                            ' We have a price when creating a delivery
                                            priceTransport = item.Rate

                                        End If
                                        If priceListItemTransport IsNot Nothing Then
                                            accountTransport = priceListItemTransport.AccountItemID
                                        End If

                                        'This is a temporary fix
                                        docketItemDescription = "Pick-up"
                                        ' The date falls back from the actual date to the
                                        ' estimated date and then to the booking start.
                                        If item.ActualDate.Year > 1900 Then
                                            pickUpDate = item.ActualDate
                                        ElseIf item.EstimatedDate.HasValue Then
                                            pickUpDate = item.EstimatedDate.Value
                                        Else 'start with the booking date if there is nothing on record for the travel
                                            pickUpDate = bookingDate
                                        End If
                                        ' Uses -3 as the item ID for the pick-up line.
                                        If Not InitializeDocketItem(newDocketItem, accountTransport, pickUpDate, docketItemDescription, priceTransport, units, True, -1, 0, -3, DocketItemExtended.DocketItemType.Machine) Then returnResult = False : Exit For
                                        listOfDocketItems.Add(newDocketItem)
                                        ' Marks that a pick-up line was added in this pass, so the
                                        ' last-booking pass below is skipped.
                                        transPortAdded = True
                                    End If

                                End If
                            End If
                        Next
                        deliveryPickUpList = Nothing
                    End If

                    ' Runs when no pick-up line came from the first booking, including when
                    ' pick-ups were skipped through NoPickup or an existing -3 line. When the
                    ' series has one booking, the same list is read again, and the -3 check
                    ' prevents a duplicate line.
                    If Not transPortAdded Then
                        Dim Id = BookingRecurringExtended.GetRecurringBookingLastID(bookingID)
                        deliveryPickUpList = Nothing
                        ' Pick-ups are looked up on the last booking of the recurring series, as
                        ' in the weekly method.
                        deliveryPickUpList = BookingPickUpDelivery.SelectAllAsList_ByBookingID(Id)
                        If deliveryPickUpList IsNot Nothing AndAlso deliveryPickUpList.Count > 0 Then
                            For Each item As BookingPickUpDelivery In deliveryPickUpList
                                ' This is a pickup
                                priceListItemTransport = Nothing
                                priceTransport = 0
                                accountTransport = String.Empty

                                ' Only PickUp entries are considered in this pass.
                                If item.Type = BookingPickUpDelivery.TypeEnum.PickUp Then
                                    If NoPickup Then 'skip the pickup
                                    Else
                                        ' The -3 check covers lines added by earlier calls as well
                                        ' as by the pass above.
                                        Dim CheckPickupItemList = (From f In listOfDocketItems Where f.ID.Equals(-3) Select f)
                                        If CheckPickupItemList IsNot Nothing AndAlso CheckPickupItemList.Count > 0 Then
                                            CheckPickupItemList = Nothing
                                        Else
                                            CheckPickupItemList = Nothing
                                            If priceListItemsList IsNot Nothing AndAlso priceListItemsList.Count > 0 Then
                                                Dim priceListItemTransportList = (From p In priceListItemsList Where p.AttachmentID.Equals(-3) Select p)
                                                If priceListItemTransportList IsNot Nothing AndAlso priceListItemTransportList.Count > 0 Then
                                                    priceListItemTransport = priceListItemTransportList.ElementAtOrDefault(0)
                                                End If
                                            End If
                                            ' Same precedence as above: a positive booking rate,
                                            ' then the -3 row's default price, then an error
                                            ' message.
                                            If item.Rate <= 0 Then
                                                If priceListItemTransport IsNot Nothing Then
                                                    priceTransport = priceListItemTransport.DefaultPrice
                                                    ' No price when creating a new delivery
                                                    ' We will use the default price list price for the machine
                                                Else

                                                    ' The message is sent, Exit For ends this pass, and
                                                    ' the method returns False.
                                                    sendResult(String.Concat("Job ID:", bookingID, ". This job has a Pick-up with no pricing set, you will need to ",
                                                                             "adjust in the docket line or adjust the Price List for this Machine!"))
                                                    returnResult = False
                                                    Exit For

                                                End If

                                            Else


                                                ' We have a price when creating a delivery
                                                priceTransport = item.Rate

                                            End If
                                            If priceListItemTransport IsNot Nothing Then
                                                accountTransport = priceListItemTransport.AccountItemID
                                            End If

                                            'This is a temporary fix
                                            docketItemDescription = "Pick-up"
                                            ' The date falls back from actual to estimated to
                                            ' booking start, as in the earlier passes.
                                            If item.ActualDate.Year > 1900 Then
                                                pickUpDate = item.ActualDate
                                            ElseIf item.EstimatedDate.HasValue Then
                                                pickUpDate = item.EstimatedDate.Value
                                            Else 'start with the booking date if there is nothing on record for the travel
                                                pickUpDate = bookingDate
                                            End If
                                            ' Uses -3 as the item ID so later calls sharing the
                                            ' list see the pick-up.
                                            If Not InitializeDocketItem(newDocketItem, accountTransport, pickUpDate, docketItemDescription, priceTransport, units, True, -1, 0, -3, DocketItemExtended.DocketItemType.Machine) Then returnResult = False : Exit For
                                            listOfDocketItems.Add(newDocketItem)
                                            transPortAdded = True

                                        End If

                                    End If
                                End If
                            Next
                            deliveryPickUpList = Nothing
                        End If

                    End If

                End If

                ' Releases the local lookup results only; the caller's list keeps its lines.
                priceListItemsList = Nothing
                attachmentsList = Nothing

                ' False if any line failed or any transport price was missing in any pass.
                Return returnResult

            Catch ex As Exception
                ' Display generic message
                LogError.Write("System error adding machine and attachements to docket.",
                               "Adding machine and attachements to docket - operation was interrupted due to a system error.",
                               "Please check the error below and try again.",
                               ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)
                ' Any exception is logged with a message box and reported as False. Lines appended
                ' before it remain in the caller's list.
                Return False
            End Try
        End Function

    End Class
End Namespace
