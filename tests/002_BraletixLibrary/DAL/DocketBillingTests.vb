Imports Braletix.Library
Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class DocketBillingTests
    <Fact>
    Public Sub MonthlyRunMakesADocketForACompletedDayJob()
        Dim db As New StandInDatabase()
        ' GST of 10 percent and user 5 are set globally, and the user id reappears as @userId in
        ' the update of the docket number.
        GlobalApp.Settings = New SystemSetting(StartTests.SettingsRow("GSTPercent", 10D).Rows(0))
        GlobalApp.currentUser = New User With {.UserID = 5}
        ' Customer 4 has PriceListID 8, which ties it to the price list and the price list item
        ' answered below.
        db.Answer("Customer_Select", StartTests.RowFor(Function(r) New Customer(r), "CustomerID,Name,IsIndividual,LastName,LastUpdated,UpdatedBy,UpdateVer,PriceListID", 4, "Acme", False, "", Date.Now, 1, New Byte() {1}, 8))
        db.Answer("BookingMachine_Select_By_BookingID", "MachineID", {6})
        db.Answer("Machine_Select", StartTests.RowFor(Function(r) New Machine(r), "MachineID,MachineName,Abbreviation,HasSizes,DisplayOrder,LastUpdated,UpdatedBy,UpdateVer", 6, "Excavator", "EX", False, 1, Date.Now, 1, New Byte() {1}))
        db.Answer("PriceList_Select", StartTests.RowFor(Function(r) New PriceList(r), "PriceListID,ListName,UpdatedBy,LastUpdated,UpdateVer,PriceListType,ParentID", 8, "Standard", 1, Date.Now, New Byte() {1}, 2, 0))
        db.Answer("SupplierMachineGetAssetIDByBookingID", "AssetID", {"A-7"})
        ' The item for machine 6 on list 8 has a default price of 250 and account HIRE, with no
        ' pay rate or minimum hire.
        db.Answer("PriceListItem_SelectAll_By_MachineIDAndPriceListID", "PriceListItemID,PriceListID,MachineID,AttachmentID,DefaultPrice,AccountItemID,UpdatedBy,LastUpdated,UpdateVer,PayRate,MinHire",
                  {1, 8, 6, -1, 250D, "HIRE", 1, Date.Now, New Byte() {1}, DBNull.Value, DBNull.Value})
        db.Answer("Booking_Select", "BookingID,CustomerID,MachineID,WorkCompleted,InvNum,DocketNum,CustOrderNum", {21, 4, 6, True, "", "", "PO-3"})
        ' save_Docket answers with the new docket id 70, which the item insert must then carry as
        ' @DocketID.
        db.Answer("save_Docket", "ID", {70})

        Dim day As New Date(2025, 5, 6)
        Dim jobs As New DataSet()
        ' This is one completed job, booking 21, starting and ending on the same day at a street
        ' address with no site address id.
        jobs.Tables.Add(StandInDatabase.Table("BookingID,CustomerID,BookingDate,StartDate,EndDate,OffHireDate,InvNum,DocketNum,StreetNum,StreetName,StreetType,Suburb,SiteAddressID,SupplierMachineID",
                                              {21, 4, day, day, day, day, "", "", "3", "Main", "St", "Kew", DBNull.Value, 15}))
        Dim result As DocketExtended.DocketSilentCreationProcessResult = Nothing
        Dim messages As New List(Of String)
        ' The run is for month 5 with daily data, and each progress message is collected through
        ' the callback.
        Assert.True(DocketExtended.CreateDocketsForBilling(5, 2025, jobs, DocketExtended.DataType.Daily, result, Sub(m) messages.Add(m)))
        Assert.Equal("Job ID:21. Docket created successfully.", String.Join(" | ", messages))
        Assert.True(result.GetJobResultByJobID(21).Success)
        ' The job row's DocketNum is written back with the booking id, 21.
        Assert.Equal("21", jobs.Tables(0).Rows(0)("DocketNum"))
        Dim log = db.Executed
        Assert.Contains("StoredProcedure DocketItem_Insert @DocketID=70 ", log)
        ' The item description joins the asset, the machine name, the from and to dates and the
        ' street address. One unit is asserted at price 50 with account HIRE.
        Assert.Contains("@Description=A-7 - Excavator, From: 06/May/2025 To: 06/May/2025 at 3 Main St, Kew @Unit=1 @Price=50 @AccountID=HIRE ", log)
        Assert.Contains("StoredProcedure Booking_UpdateDocketNumber_ByBookingID @BookingID=21 @DocketNumber=21 @userId=5", log)
    End Sub

    <Fact>
    Public Sub LastJobOfAMonthWithoutJobsIsTheFirstOfTheNextMonth()
        Dim db As New StandInDatabase()
        db.Answer("BookingRecurring_SelectAll_ByBookingID", "BookingID,BookingDate",
                  {40, New Date(2025, 11, 28)}, {41, New Date(2026, 1, 5)}, {42, New Date(2026, 1, 12)})
        ' Booking 40 is the one asked about. Month 12 has no recurrence in the answer, so the
        ' expected id is 41, the earliest one after it, rather than 42.
        Assert.Equal(41, BookingRecurringExtended.GetLastIDInMonth(12, 2025, 40))
    End Sub

    <Fact>
    Public Sub ManualDocketSaveGivesBackTheNewDocketId()
        Dim db As New StandInDatabase()
        db.Answer("save_ManuallyWebDocket", "ID", {71})
        ' The single ID that save_ManuallyWebDocket answers, 71, is returned as the method's
        ' result.
        Assert.Equal(71, ManualDocket.saveManualWebDocket(21, 3, 6, 15, "07:00", "15:30", 0.5, 1, "PO-3", "Dig", "", "06:30", "16:00", "", "J-21", 8D, 0, 5, 0D, 0D))
    End Sub
End Class
