' Builds billing docket lines for a booking and saves them as a docket, and wraps the
' spDocketScreen stored procedure that reads docket data back.
' AddMachineAndAttachmentsToDocketList and AddDumpMaterialsToDocket each append DocketItem objects
' to a list the caller owns and passes ByRef, returning False when a line could not be built.
' AddDocketToDatabase totals such a list, saves a docket header and inserts every item under the
' new docket ID. Failures are reported through the sendResult delegate and collected in a
' DocketSilentCreationProcessResult, whose per-booking entries can be looked up by booking ID. The
' read methods all call spDocketScreen with a different @mode value and return its first result.
Imports System.Data.SqlClient
Imports Braletix.Library.Utils
Imports Braletix.Library.Errors
Imports System.Linq
Imports Microsoft.ApplicationBlocks.Data

Namespace DAL
Partial Public Class DocketExtended

#Region "Internal classes"

    ''' <summary>
    ''' Outcome of processing one booking: the booking ID, a status message and whether it
    ''' succeeded. Unset values are -1, an empty string and False.
    ''' </summary>
    Public Class DocketProcessResult

        Private _bookingID As Integer = -1
        Private _message As String = String.Empty
        Private _success As Boolean = False

        Public Sub New()

        End Sub

        ''' <summary>
        ''' AddDocketToDatabase uses this constructor to record a failed booking, passing False for
        ''' success.
        ''' </summary>
        Public Sub New(ByVal bookingID As Integer, ByVal message As String, ByVal success As Boolean)
            _bookingID = bookingID
            _message = message
            _success = success
        End Sub

        Public Property BookingID As Integer
            Get
                Return _bookingID
            End Get
            Set(ByVal value As Integer)
                _bookingID = value
            End Set
        End Property

        Public Property Message As String
            Get
                Return _message
            End Get
            Set(ByVal value As String)
                _message = value
            End Set
        End Property

        Public Property Success As Boolean
            Get
                Return _success
            End Get
            Set(ByVal value As Boolean)
                _success = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Summary of a batch run over many bookings: job counts, dockets created, finish and error
    ''' messages, plus one DocketProcessResult per booking that was recorded. Counters default to -1
    ''' and messages to empty strings until a caller assigns them.
    ''' </summary>
    Public Class DocketSilentCreationProcessResult

        Private _noOfJobs As Integer = -1
        Private _noOfJobsProcessed As Integer = -1
        Private _noOfJobsFailed As Integer = -1
        Private _noOfDocketsCreated As Integer = -1
        Private _finishMessage As String = String.Empty
        Private _errorMessage As String = String.Empty
        ''' <summary>
        ''' Exposed as a public field rather than a property; AddDocketToDatabase appends failure
        ''' entries here and GetJobResultByJobID searches it.
        ''' </summary>
        Public ListOfDocketProcessResult As New List(Of DocketProcessResult)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' This constructor does not take the dockets-created count, so NoOfDocketsCreated stays at
        ''' -1 unless set through its property.
        ''' </summary>
        Public Sub New(ByVal noOfJobs As Integer, ByVal noOfJobsProcessed As Integer, ByVal noOfJobsFailed As Integer, ByVal finishMessage As String, ByVal errorMessage As String)
            _noOfJobs = noOfJobs
            _noOfJobsProcessed = noOfJobsProcessed
            _noOfJobsFailed = noOfJobsFailed
            _finishMessage = finishMessage
            _errorMessage = errorMessage
        End Sub

        Public Property NoOfJobs As Integer
            Get
                Return _noOfJobs
            End Get
            Set(ByVal value As Integer)
                _noOfJobs = value
            End Set
        End Property

        Public Property NoOfJobsProcessed As Integer
            Get
                Return _noOfJobsProcessed
            End Get
            Set(ByVal value As Integer)
                _noOfJobsProcessed = value
            End Set
        End Property

        ''' <summary>
        ''' AddDocketToDatabase adds one to this value for each booking whose docket save returns 0
        ''' or throws.
        ''' </summary>
        Public Property NoOfJobsFailed As Integer
            Get
                Return _noOfJobsFailed
            End Get
            Set(ByVal value As Integer)
                _noOfJobsFailed = value
            End Set
        End Property

        Public Property NoOfDocketsCreated As Integer
            Get
                Return _noOfDocketsCreated
            End Get
            Set(ByVal value As Integer)
                _noOfDocketsCreated = value
            End Set
        End Property

        Public Property FinishMessage As String
            Get
                Return _finishMessage
            End Get
            Set(ByVal value As String)
                _finishMessage = value
            End Set
        End Property

        Public Property ErrorMessage As String
            Get
                Return _errorMessage
            End Get
            Set(ByVal value As String)
                _errorMessage = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the first entry whose BookingID matches, or Nothing when the list is Nothing,
        ''' holds no match, or the lookup throws. With duplicate entries for one booking, only the
        ''' earliest added is returned.
        ''' </summary>
        Public Function GetJobResultByJobID(ByVal bookingID As Integer) As DocketProcessResult
            Try

                If ListOfDocketProcessResult Is Nothing Then
                    Return Nothing
                End If

                Return ListOfDocketProcessResult.FirstOrDefault(Function(r) r.BookingID.Equals(bookingID))

            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class
#End Region

    ''' <summary>
    ''' Appends docket lines for one booking's machine, its attachments and, when ProcessTransport
    ''' is set, its delivery and pick-up legs to listOfDocketItems. Price list items for the machine
    ''' and price list drive the first pass: AttachmentID -1 gives the machine line, and any other
    ''' ID gives a line for each booking attachment with that ID. Returns False when priceListInfo
    ''' is Nothing, a line cannot be initialised, a transport leg has no price, or anything throws;
    ''' lines added before the failure stay in the caller's list.
    ''' </summary>
    Private Shared Function AddMachineAndAttachmentsToDocketList(ByVal bookingID As Integer, ByVal bookingDate As DateTime,
                                                    ByVal bookingEndDate As DateTime, ByVal jobAddress As String,
                                                    ByVal machineInfo As Machine, ByVal docketMachineTemplate As String,
                                                    ByVal docketMachineAttachmentTemplate As String, ByVal priceListInfo As PriceList,
                                                    ByVal row As DataRow, ByVal units As Double,
                                                    ByRef listOfDocketItems As List(Of DocketItem),
                                                    ByVal sendResult As EventsClass.DelegateStatusEventHandler,
                                                    ByVal siteAddress As String,
                                                    ByVal asset As String,
                                                    ByVal siteName As String,
                                                    ByVal NoDelivery As Boolean, ByVal NoPickup As Boolean,
                                                    ByVal InternalJobNo As String,
                                                    ByVal SpecialPricing As Boolean, ByVal ProcessTransport As Boolean) As Boolean
        Try

            ' Without a price list no lines are added at all and the caller sees False.
            If priceListInfo Is Nothing Then
                Return False
            End If

            Dim _tmpDescription As String = String.Empty
            Dim _docketItem As DocketItem = Nothing
            Dim _success As Boolean = True
            ' Starts as the zero DateTime; TryParse below writes into it, and it is set again for
            ' every machine line.
            Dim _offHireDate As New DateTime

            Dim _DeliveryDate As New DateTime
            Dim _PickupDate As New DateTime


            'retrive all attachments for a booking

            '  retrieve the list for price list item for a machine
            Dim _listOfPriceListItems As List(Of PriceListItem) = PriceListItemExtended.SelectAllPriceListItemsByMachineIDAndPriceListID(machineInfo.MachineID, priceListInfo.PriceListID)
            ' Loaded once and matched against every price list item in the loop below.
            Dim _listAttachments As List(Of Attachment) = BookingAttachmentExtended.SelectBookingAttachmentsAsList(bookingID)
            Dim _listOfBookingPickUpDeliveries As List(Of BookingPickUpDelivery) = Nothing

            Dim _bookingInfo As Booking = Booking.SelectBooking(bookingID)


            For Each _pl As PriceListItem In _listOfPriceListItems
                ' An AttachmentID of -1 marks the price list row for the machine itself rather
                ' than for an attachment.
                If _pl.AttachmentID = -1 Then
                    'Write the machine name and offHireDate to docket and biling report.
                    If row("OffHireDate") Is Nothing OrElse row("OffHireDate") Is DBNull.Value OrElse Not DateTime.TryParse(row("OffHireDate"), _offHireDate) Then
                        ' Falls back to the booking end date when the row has no off-hire value or
                        ' its value cannot be parsed as a date.
                        _offHireDate = bookingEndDate
                    Else
                        ' Reached only after TryParse succeeded on the same value, so this second
                        ' parse succeeds too.
                        _offHireDate = DateTime.Parse(row("OffHireDate").ToString())
                    End If

                    'handle description
                    Dim assetID = SupplierMachineConfigExtended.getSupplierMachineAssetID_ByBookingID(bookingID)
                    ' The dd/MMM/yyyy format gives a two-digit day, an abbreviated month name in
                    ' the current culture and a four-digit year. Example: asset A12 and machine
                    ' Excavator give "A12 - Excavator, From: " then the start date, " To: " then
                    ' the end date, " at " and the job address.
                    _tmpDescription = assetID & " - " & machineInfo.MachineName & ", From: " & bookingDate.ToString("dd/MMM/yyyy") & " To: " & bookingEndDate.ToString("dd/MMM/yyyy") & " at " & jobAddress

                    Dim _price = _pl.DefaultPrice
                    ' With SpecialPricing the default price is divided by five only for this line,
                    ' so 250.00 becomes 50.00; the price list item itself keeps its price.
                    If SpecialPricing Then _price /= 5.0
                    ' The machine line is dated with the off-hire date, flagged as a duration item
                    ' and keyed to the row's SupplierMachineID. A failure stops the price list
                    ' loop, but transport processing below still runs before False is returned.
                    If InitializeDocketItem(_docketItem, _pl.AccountItemID, _offHireDate, _tmpDescription, _price, units, True, -1, 0, row("SupplierMachineID"), DocketItemExtended.DocketItemType.Machine) = False Then
                        _success = False
                        Exit For
                    End If
                    listOfDocketItems.Add(_docketItem)

                Else
                    If _listAttachments IsNot Nothing Then
                        For Each _attachment As Attachment In _listAttachments
                            ' One price list item can yield several lines if more than one booking
                            ' attachment shares its AttachmentID.
                            If _pl.AttachmentID.Equals(_attachment.AttachmentID) Then
                                'Replace field by real value.
                                _tmpDescription = GetMachineAttachmentFieldValue(docketMachineAttachmentTemplate,
                                                                                    machineInfo.MachineName & " with " & _attachment.AttachmentName,
                                                                                    _attachment.AttachmentName, bookingID.ToString(), bookingDate, bookingEndDate, jobAddress, InternalJobNo)

                                Dim _price = _pl.DefaultPrice
                                If SpecialPricing Then _price /= 5.0
                                ' Attachment lines use the booking start date and the attachment's
                                ' ID; a failure here leaves only the attachment loop, so later
                                ' price list items are still processed.
                                If InitializeDocketItem(_docketItem, _pl.AccountItemID, bookingDate, _tmpDescription, _price, units, True, -1, 0, _attachment.AttachmentID, DocketItemExtended.DocketItemType.Attachment) = False Then
                                    _success = False
                                    Exit For
                                End If
                                listOfDocketItems.Add(_docketItem)

                            End If
                        Next
                    End If

                End If
            Next

            Dim _tmpPriceListItem As PriceListItem = Nothing
            Dim _cost As Double = 0.0
            Dim _accountNo As String = String.Empty

            units = 1 ' hard coded to force calculation by the Rate


            If ProcessTransport Then
                ' Transport legs are looked up under the ID returned by GetRecurringBookingFirstID
                ' for this booking rather than under bookingID itself.
                _listOfBookingPickUpDeliveries = BookingPickUpDelivery.SelectAllAsList_ByBookingID(BookingRecurringExtended.GetRecurringBookingFirstID(bookingID))


                ' A Nothing or empty list skips transport, and _success keeps its value from the
                ' machine pass.
                If _listOfBookingPickUpDeliveries IsNot Nothing AndAlso _listOfBookingPickUpDeliveries.Count > 0 Then
                    For Each _btd As BookingPickUpDelivery In _listOfBookingPickUpDeliveries
                        ' Reset for each leg so one leg's price list item, cost or account never
                        ' carries over to the next.
                        _tmpPriceListItem = Nothing
                        _cost = 0.0
                        _accountNo = String.Empty


                        ' Legs that are neither Delivery nor PickUp add no line.
                        If _btd.Type = BookingPickUpDelivery.TypeEnum.Delivery Then 'deliveries
                            If NoDelivery = False Then

                                ' ID -2 marks a delivery line; when the list already holds one,
                                ' this leg is skipped, so this method adds at most one delivery
                                ' line to a list. The query is counted against the list as it
                                ' stands at this point.
                                Dim _listOfItems = (From f As DocketItem In listOfDocketItems Where f.ID.Equals(-2))
                                If _listOfItems IsNot Nothing AndAlso _listOfItems.Count > 0 Then
                                    _listOfItems = Nothing
                                Else 'Doesn't exist, then add it.
                                    _listOfItems = Nothing

                                    If _listOfPriceListItems IsNot Nothing AndAlso _listOfPriceListItems.Count > 0 Then
                                        ' The delivery price comes from the price list item whose
                                        ' AttachmentID is -2; when several match, the first is
                                        ' used.
                                        Dim _listOfPItems = (From p As PriceListItem In _listOfPriceListItems Where p.AttachmentID.Equals(-2))

                                        If _listOfPItems IsNot Nothing AndAlso _listOfPItems.Count > 0 Then
                                            _tmpPriceListItem = _listOfPItems(0)
                                        End If
                                    End If

                                    ' A leg Rate above zero overrides the price list. Example:
                                    ' Rate 0 with a -2 price list item priced 80 bills 80; Rate
                                    ' 120 bills 120 whatever the price list says; Rate 0 with no
                                    ' such item reports the job and ends the leg loop with False.
                                    If _btd.Rate <= 0.0 Then
                                        If _tmpPriceListItem IsNot Nothing Then
                                            _cost = _tmpPriceListItem.DefaultPrice
                                        Else
                                            sendResult("Job ID:" & bookingID & ". " & _
                                                        "This job has a Delivery with no pricing set, you will need to " & _
                                                        "adjust in the docket line or adjust the Price List for this Machine!")
                                            _success = False
                                            Exit For
                                        End If
                                    Else
                                        _cost = _btd.Rate
                                    End If

                                    ' The account comes from the price list item even when the
                                    ' leg's own Rate set the cost; with no item the account stays
                                    ' empty.
                                    If _tmpPriceListItem IsNot Nothing Then
                                        _accountNo = _tmpPriceListItem.AccountItemID
                                    End If

                                    _tmpDescription = "Delivery"

                                    ' A year after 1900 is taken as a recorded actual date;
                                    ' otherwise the estimated date is used, and when neither
                                    ' exists the booking start date.
                                    If _btd.ActualDate.Year > 1900 Then
                                        _DeliveryDate = _btd.ActualDate
                                    ElseIf _btd.EstimatedDate.HasValue Then
                                        _DeliveryDate = _btd.EstimatedDate
                                    Else
                                        _DeliveryDate = bookingDate
                                    End If

                                    ' Quantity is 1 from the assignment above, so the line total
                                    ' equals the cost; the ID -2 lets later delivery legs find
                                    ' this line.
                                    If InitializeDocketItem(_docketItem, _accountNo, _DeliveryDate, _tmpDescription, _cost, units, True, -1, 0, -2, DocketItemExtended.DocketItemType.Machine) = False Then
                                        _success = False
                                        Exit For
                                    End If
                                    listOfDocketItems.Add(_docketItem)

                                End If
                            End If
                        ElseIf _btd.Type = BookingPickUpDelivery.TypeEnum.PickUp Then 'pickups
                            If NoPickup = False Then
                                ' Pick-ups mirror deliveries with marker -3: at most one pick-up
                                ' line, priced from the -3 price list item unless the leg's Rate
                                ' is above zero.
                                Dim _listOfItems = (From f As DocketItem In listOfDocketItems Where f.ID.Equals(-3))
                                If _listOfItems IsNot Nothing AndAlso _listOfItems.Count > 0 Then
                                    _listOfItems = Nothing
                                Else 'Doesn't exist, then add it.
                                    _listOfItems = Nothing

                                    If _listOfPriceListItems IsNot Nothing AndAlso _listOfPriceListItems.Count > 0 Then
                                        Dim _listOfPItems = (From p As PriceListItem In _listOfPriceListItems Where p.AttachmentID.Equals(-3))

                                        If _listOfPItems IsNot Nothing AndAlso _listOfPItems.Count > 0 Then
                                            _tmpPriceListItem = _listOfPItems(0)
                                        End If
                                    End If

                                    If _btd.Rate <= 0.0 Then
                                        If _tmpPriceListItem IsNot Nothing Then
                                            _cost = _tmpPriceListItem.DefaultPrice
                                        Else
                                            ' As with deliveries, a missing price ends the leg
                                            ' loop and the method returns False after sending the
                                            ' message.
                                            sendResult("Job ID:" & bookingID & ". " & _
                                                        "This job has a Pick-up with no pricing set, you will need to " & _
                                                        "adjust in the docket line or adjust the Price List for this Machine!")
                                            _success = False
                                            Exit For
                                        End If
                                    Else
                                        _cost = _btd.Rate
                                    End If

                                    If _tmpPriceListItem IsNot Nothing Then
                                        _accountNo = _tmpPriceListItem.AccountItemID
                                    End If

                                    _tmpDescription = "Pick-up"

                                    If _btd.ActualDate.Year > 1900 Then
                                        _PickupDate = _btd.ActualDate
                                    ElseIf _btd.EstimatedDate.HasValue Then
                                        _PickupDate = _btd.EstimatedDate
                                    Else
                                        _PickupDate = bookingDate
                                    End If

                                    If InitializeDocketItem(_docketItem, _accountNo, _PickupDate, _tmpDescription, _cost, units, True, -1, 0, -3, DocketItemExtended.DocketItemType.Machine) = False Then
                                        _success = False
                                        Exit For
                                    End If
                                    listOfDocketItems.Add(_docketItem)


                                End If
                            End If


                        End If

                    Next


                End If

            End If

            ' True only when no step above set _success to False.
            Return _success

        Catch ex As Exception

            ' The error is logged with the exception and message-box settings, and the caller
            ' receives False.
            LogError.Write("System error adding machine and attachements to docket.", _
                         "Adding machine and attachements to docket - operation was interrupted due to a system error.", _
                         "Please check the error below and try again.", _
                         ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one DumpItem line per booking material whose dump site material exists, priced at
    ''' that material's cost with the booked quantity as units. Materials with no matching dump site
    ''' material are skipped without a message; a missing dump site still gives a line, with no site
    ''' name and an empty account. Returns False at the first line that fails to initialise, keeping
    ''' lines already added, or when anything throws.
    ''' </summary>
    Private Shared Function AddDumpMaterialsToDocket(ByVal bookingID As Integer, ByVal bookingDate As DateTime,
                                                    ByVal bookingEndDate As DateTime,
                                                    ByVal docketDumpSiteTemplate As String,
                                                    ByRef listOfDocketItems As List(Of DocketItem), ByVal InternalJobNo As String) As Boolean
        Try

            Dim _tmpDescription As String
            Dim _docketItem As DocketItem = Nothing

            'retrive all dump materials for a booking
            Dim _listOfBookingMaterials As List(Of BookingMaterial) = BookingMaterialExtended.SelectBookingMaterialsAsList(bookingID)
            ' No materials, or a Nothing list, adds nothing and returns True.
            If _listOfBookingMaterials IsNot Nothing AndAlso _listOfBookingMaterials.Count > 0 Then
                For Each _bookingMaterial As BookingMaterial In _listOfBookingMaterials

                    'retrieve data related to each dump materials and dump site
                    Dim _dumpSiteMaterial As DumpSiteMaterial = DumpSiteMaterial.SelectDumpSiteMaterial(_bookingMaterial.DumpSiteMaterialID)

                    If _dumpSiteMaterial IsNot Nothing Then

                        Dim _dumpSite As DumpSite = DumpSite.SelectDumpSite(_dumpSiteMaterial.DumpSiteID)

                        If _dumpSite IsNot Nothing Then
                            'Replace field by real value.

                            _tmpDescription = GetDumpSiteFieldValue(docketDumpSiteTemplate,
                                                                    _dumpSite.DumpSiteName,
                                                                    _dumpSiteMaterial.Material & " " & _dumpSiteMaterial.Measurement, _bookingMaterial.Qnty, bookingDate, bookingEndDate, InternalJobNo)

                            ' Unlike machine lines, units are the material quantity and the
                            ' duration flag is False; BookingMaterialID and DumpSiteMaterialID tie
                            ' the line to its source rows. Example: quantity 3 at cost 45 totals
                            ' 135 when AddDocketToDatabase sums unit times price.
                            If InitializeDocketItem(_docketItem, _dumpSite.AccountItemID, bookingDate, _tmpDescription, _dumpSiteMaterial.Cost, _bookingMaterial.Qnty, False, -1, _bookingMaterial.BookingMaterialID, _dumpSiteMaterial.DumpSiteMaterialID, DocketItemExtended.DocketItemType.DumpItem) = False Then
                                Return False
                            End If

                            listOfDocketItems.Add(_docketItem)

                        Else

                            ' Dump site not found: the same line is built, with a blank site name
                            ' in the description and an empty account.
                            _tmpDescription = GetDumpSiteFieldValue(docketDumpSiteTemplate,
                                                                    String.Empty,
                                                                    _dumpSiteMaterial.Material & " " & _dumpSiteMaterial.Measurement, _bookingMaterial.Qnty, bookingDate, bookingEndDate, InternalJobNo)

                            If InitializeDocketItem(_docketItem, String.Empty, bookingDate, _tmpDescription, _dumpSiteMaterial.Cost, _bookingMaterial.Qnty, False, -1, _bookingMaterial.BookingMaterialID, _dumpSiteMaterial.DumpSiteMaterialID, DocketItemExtended.DocketItemType.DumpItem) = False Then
                                Return False
                            End If

                            listOfDocketItems.Add(_docketItem)

                        End If

                    End If

                Next
            End If

            Return True

        Catch ex As Exception

            LogError.Write("System error adding dump materials to docket.", _
                         "Adding dump materials to docket - operation was interrupted due to a system error.", _
                         "Please check the error below and try again.", _
                         ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves a docket header for the booking with totals computed from listOfDocketItems, then
    ''' inserts every item under the new docket ID. On failure the booking is reported through
    ''' sendResult, added to result as unsuccessful and counted in NoOfJobsFailed, and False is
    ''' returned; success adds nothing to result.
    ''' </summary>
    Private Shared Function AddDocketToDatabase(ByVal bookingID As Integer, ByVal listOfDocketItems As List(Of DocketItem), ByRef result As DocketSilentCreationProcessResult, ByVal sendResult As EventsClass.DelegateStatusEventHandler, ByVal CustomerID As Long, ByVal PriceListID As Integer, ByVal isSecond As Boolean) As Boolean
        Try

            ' Loads the shared settings and current user only when they are still Nothing; the GST
            ' rate below and the user ID on each insert depend on them.
            If GlobalApp.Settings Is Nothing Then
                GlobalApp.Settings = SystemSettingsExtended.SelectTopSystemSetting()
            End If
            If GlobalApp.currentUser Is Nothing Then
                GlobalApp.currentUser = User.SelectUser(1, "") 'SYSTEM USER
            End If

            'Get the GST rate.
            Dim _gstRate As Decimal = GlobalApp.Settings.GSTPercent

            Dim _total, _totalGST, _subTotal As Decimal
            _total = 0.0
            _totalGST = 0.0
            _subTotal = 0.0
            Dim _status As String = String.Empty
            Dim _docketID As Integer = -1
            ' Passed to every item insert as an empty byte array rather than Nothing.
            Dim _discountPercent As Byte() = Nothing
            _discountPercent = New Byte() {}

            'Calc Subtotal and total and GST for the current docket
            'only if we have one.
            _subTotal = listOfDocketItems.Sum(Function(d As DocketItem) (d.Unit * d.Price))
            ' GST is the subtotal times the rate over 100, computed through Double and rounded to
            ' two places away from zero. Example: subtotal 123.45 at 10 percent gives 12.345,
            ' rounded to 12.35, for a total of 135.80. An empty item list gives zero for all
            ' three.
            _totalGST = CDec((CDbl(_subTotal * _gstRate) / 100.0))
            _totalGST = Decimal.Round(_totalGST, 2, MidpointRounding.AwayFromZero)
            _total = _subTotal + _totalGST

            ' The booking supplies the customer order number saved on the header.
            Dim _bkInfo As Booking = Booking.SelectBooking(bookingID)

            'Save a new docket.
            _docketID = Docket.save_Docket(0, bookingID, 0, bookingID.ToString(), _totalGST,
                                _total, CustomerID, 0, DateTime.Now(), False, "4", PriceListID, _bkInfo.CustOrderNum, False, _gstRate, isSecond, GlobalApp.UsUserID, False)

            ' A returned ID of 0 is the failure signal checked here; no items are inserted and the
            ' booking is recorded as failed.
            If _docketID = 0 Then
                _status = "There was a problem trying to insert a new docket."

                sendResult("Job ID:" & bookingID & ". " & _
                                        _status)
                result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, _status, False))
                result.NoOfJobsFailed += 1
                Return False
            End If

            'INSERT ITEMS
            For Each _docketItem As DocketItem In listOfDocketItems
                ' Items are inserted one at a time after the header exists; if an insert throws,
                ' the header and earlier items remain saved and the catch records the booking as
                ' failed. Each item keeps its own date, price, units and source IDs, while the
                ' user and time come from here.
                DocketItem.InsertDocketItem(_docketID, _docketItem.ItemDate, _docketItem.Description, _docketItem.Unit, _docketItem.Price,
                                            _docketItem.AccountID, _docketItem.IsDuration, GlobalApp.UsUserID, DateTime.Now(),
                                            _discountPercent, _docketItem.DisplayOrder, _docketItem.BookingMaterialID, _docketItem.ID, _docketItem.IDType,
                                             _docketItem.DocketItemID, _docketItem.UOM, _docketItem.PayRate, _docketItem.CostCodeId, _docketItem.isExt, _docketItem.QuickBookClass, _docketItem.isAddedManually)
            Next

            Return True
        Catch ex As Exception
            ' The exception message goes both to sendResult and into result before the error is
            ' logged.
            sendResult("Job ID:" & bookingID & ". " & _
                                        ex.Message)
            result.ListOfDocketProcessResult.Add(New DocketProcessResult(bookingID, ex.Message, False))
            result.NoOfJobsFailed += 1

            LogError.Write("System error adding docket.", _
                         "Adding docket - operation was interrupted due to a system error.", _
                         "Please check the error below and try again.", _
                         ex, MessageBoxButtons.OK, MessageBoxIcon.Error, HandledExceptionManager.UserErrorDefaultButton.Default)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Calls spDocketScreen in "show" mode for a booking's docket and returns its first result
    ''' table. New SqlParameter(4) {} makes five slots because a VB array bound is the upper index.
    ''' There is no Try, so database errors reach the caller.
    ''' </summary>
    Public Shared Function showDocket_FromBooking(ByVal BookingID As Long, ByVal DocketID As Long, ByVal IsSecondDocket As Boolean, ByVal CustomerID As Integer) As DataTable
        Dim _paramList As SqlParameter() = New SqlParameter(4) {}

        _paramList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        _paramList(0).Direction = ParameterDirection.Input
        _paramList(0).Value = "show"

        _paramList(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        _paramList(1).Direction = ParameterDirection.Input
        _paramList(1).Value = DocketID

        _paramList(2) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        _paramList(2).Direction = ParameterDirection.Input
        _paramList(2).Value = BookingID

        _paramList(3) = New SqlParameter("@IsSecondDocket", SqlDbType.Bit)
        _paramList(3).Direction = ParameterDirection.Input
        _paramList(3).Value = IsSecondDocket

        _paramList(4) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        _paramList(4).Direction = ParameterDirection.Input
        _paramList(4).Value = CustomerID

        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spDocketScreen", _paramList)

        Return ds.Tables(0)
    End Function

    Public Shared Function showDocket_FromTransportation(ByVal BpudID As Long, ByVal DocketID As Long, ByVal IsSecondDocket As Boolean, ByVal CustomerID As Integer) As DataTable
        Dim _paramList As SqlParameter() = New SqlParameter(4) {}

        _paramList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        _paramList(0).Direction = ParameterDirection.Input
        _paramList(0).Value = "show_from_transportation"

        _paramList(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        _paramList(1).Direction = ParameterDirection.Input
        _paramList(1).Value = DocketID

        _paramList(2) = New SqlParameter("@BpudID", SqlDbType.BigInt)
        _paramList(2).Direction = ParameterDirection.Input
        _paramList(2).Value = BpudID

        _paramList(3) = New SqlParameter("@IsSecondDocket", SqlDbType.Bit)
        _paramList(3).Direction = ParameterDirection.Input
        _paramList(3).Value = IsSecondDocket

        _paramList(4) = New SqlParameter("@CustomerID", SqlDbType.BigInt)
        _paramList(4).Direction = ParameterDirection.Input
        _paramList(4).Value = CustomerID

        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spDocketScreen", _paramList)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' The "details" mode sends seven parameters, both the booking ID and BpudID along with the
    ''' price list and customer, and returns the first table.
    ''' </summary>
    Public Shared Function showDocketDetails(ByVal BookingID As Long, ByVal BpudID As Long, ByVal DocketID As Long, ByVal IsSecondDocket As Boolean, ByVal PriceListId As Integer, ByVal CustomerID As Integer) As DataTable
        Dim _paramList As SqlParameter() = New SqlParameter(6) {}

        _paramList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        _paramList(0).Direction = ParameterDirection.Input
        _paramList(0).Value = "details"

        _paramList(1) = New SqlParameter("@Id", SqlDbType.BigInt)
        _paramList(1).Direction = ParameterDirection.Input
        _paramList(1).Value = DocketID

        _paramList(2) = New SqlParameter("@BookingID", SqlDbType.BigInt)
        _paramList(2).Direction = ParameterDirection.Input
        _paramList(2).Value = BookingID

        _paramList(3) = New SqlParameter("@IsSecondDocket", SqlDbType.Bit)
        _paramList(3).Direction = ParameterDirection.Input
        _paramList(3).Value = IsSecondDocket

        _paramList(4) = New SqlParameter("@PriceListId", SqlDbType.BigInt)
        _paramList(4).Direction = ParameterDirection.Input
        _paramList(4).Value = PriceListId

        _paramList(5) = New SqlParameter("@customerID", SqlDbType.BigInt)
        _paramList(5).Direction = ParameterDirection.Input
        _paramList(5).Value = CustomerID

        _paramList(6) = New SqlParameter("@BpudID", SqlDbType.BigInt)
        _paramList(6).Direction = ParameterDirection.Input
        _paramList(6).Value = BpudID

        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spDocketScreen", _paramList)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Sends only the "WATCHED_TAGS" mode and returns the first row; if the procedure returns no
    ''' rows, Rows(0) throws.
    ''' </summary>
    Public Shared Function getWatchedTagsConfig() As DataRow
        Dim _paramList As SqlParameter() = New SqlParameter(0) {}

        _paramList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        _paramList(0).Direction = ParameterDirection.Input
        _paramList(0).Value = "WATCHED_TAGS"

        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spDocketScreen", _paramList)

        Return ds.Tables(0).Rows(0)
    End Function

    Public Shared Function getBookingLinkedAssets(ByVal BookingID As Integer) As DataTable
        Dim _paramList As SqlParameter() = New SqlParameter(1) {}

        _paramList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        _paramList(0).Direction = ParameterDirection.Input
        _paramList(0).Value = "get_link_assets"

        _paramList(1) = New SqlParameter("@Id", SqlDbType.Int)
        _paramList(1).Direction = ParameterDirection.Input
        _paramList(1).Value = BookingID


        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spDocketScreen", _paramList)

        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Builds a Docket from each row of "get_dockets_by_transportation_id" through its DataRow
    ''' constructor; no rows gives an empty list, not Nothing.
    ''' </summary>
    Public Shared Function Docket_SelectDocketBy_TransportationId(ByVal BpudID As Long) As List(Of Docket)
        Dim _paramList As SqlParameter() = New SqlParameter(1) {}

        _paramList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        _paramList(0).Direction = ParameterDirection.Input
        _paramList(0).Value = "get_dockets_by_transportation_id"

        _paramList(1) = New SqlParameter("@BpudID", SqlDbType.BigInt)
        _paramList(1).Direction = ParameterDirection.Input
        _paramList(1).Value = BpudID


        Dim _retList As New List(Of Docket)
        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spDocketScreen", _paramList)

        For Each _row As DataRow In ds.Tables(0).Rows
            _retList.Add(New Docket(_row))
        Next


        Return _retList
    End Function

    ''' <summary>
    ''' Same pattern as getBookingLinkedAssets, using the "get_link_attachments" mode.
    ''' </summary>
    Public Shared Function getBookingLinkedAttachments(ByVal BookingID As Integer) As DataTable
        Dim _paramList As SqlParameter() = New SqlParameter(1) {}

        _paramList(0) = New SqlParameter("@mode", SqlDbType.VarChar)
        _paramList(0).Direction = ParameterDirection.Input
        _paramList(0).Value = "get_link_attachments"

        _paramList(1) = New SqlParameter("@Id", SqlDbType.Int)
        _paramList(1).Direction = ParameterDirection.Input
        _paramList(1).Value = BookingID


        Dim ds As DataSet

        ds = SqlHelper.ExecuteDataset(ConnectionString, CommandType.StoredProcedure, "spDocketScreen", _paramList)

        Return ds.Tables(0)
    End Function


End Class
End Namespace
