Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class BookingTests
    <Fact>
    Public Sub SelectedBookingIsUpdatedWithItsFields()
        Dim db As New StandInDatabase()
        ' RentalType 2 must read back as NonOperated, and the DBNull DepotTime as a nullable with
        ' no value.
        db.Answer("Booking_Select", "BookingID,CustomerID,Notes,BookingDate,RentalType,DepotTime,Rate",
                  {7, 3, "old", New Date(2025, 3, 4), 2, DBNull.Value, "120"})
        Dim job = Booking.SelectBooking(7)
        Assert.Equal(BookingExtended.RentalTypeEnum.NonOperated, job.RentalType)
        Assert.False(job.DepotTime.HasValue)

        job.Notes = "new"
        ' UpdateBooking returns 0 here. Every logged parameter sits between spaces as "
        ' @Name=value ", so the asserts pad with spaces to match whole values.
        Assert.Equal(0, BookingExtended.UpdateBooking(job))
        Dim line = db.Executed
        Assert.StartsWith("StoredProcedure Booking_Update @BookingID=7 ", line)
        Assert.Contains(" @CustomerID=3 ", line)
        Assert.Contains(" @Notes=new ", line)
        Assert.Contains(" @RentalType=2 ", line)
        Assert.Contains(" @Rate=120 ", line)
        ' A DepotTime with no value is sent as NULL rather than as a default date.
        Assert.Contains(" @DepotTime=NULL ", line)
    End Sub

    <Fact>
    Public Sub OperatorsJobsAreLoadedForADateRange()
        Dim db As New StandInDatabase()
        db.Answer("web_GetJobsForOperator", "BookingID,CustomerName", {12, "Acme"})
        ' Only the first row of the first table in the returned DataSet is checked, against the
        ' canned BookingID 12.
        Dim jobs = ClientApp.GetJobsForOperator(0, 3, 9, 0, New Date(2025, 3, 1), New Date(2025, 3, 31))
        Assert.Equal(12, jobs.Tables(0).Rows(0)("BookingID"))
    End Sub

    <Fact>
    Public Sub MissingBookingGivesNothing()
        Dim db As New StandInDatabase()
        ' No answer was written for Booking_Select, so SelectBooking must return Nothing rather
        ' than fail.
        Assert.Null(Booking.SelectBooking(7))
    End Sub

    <Fact>
    Public Sub CraneJobSavedWithoutDepotOrTypeOfWorkLoadsAgain()
        Dim db As New StandInDatabase()
        ' Both Int64 keys are DBNull, so they are typed explicitly; Table would otherwise make
        ' them String columns.
        db.Answer("spCraneJob.get", "RequirePaperWork,JobChecked,LiftingGearRequired,LiftStudyRequired,TravelOption,isNotChargeable,isCraneSetupComplete,Crane_WorkingMode,TypeOfWorkId:Int64,DepotId:Int64",
                  {False, True, False, False, 1, False, True, 0, DBNull.Value, DBNull.Value})
        Dim job As New CraneJob(21)
        ' A null DepotId loads as 0 and a null TypeOfWorkId loads as 0L.
        Assert.Equal(0, job.DepotID)
        Assert.Equal(0L, job.TypeOfWorkId)
    End Sub

    <Fact>
    Public Sub FeedbackTextIsInserted()
        Dim db As New StandInDatabase()
        Dim id As Integer = 0
        ' InsertBookingFeedback returns 0, and the feedback text is logged verbatim, including its
        ' comma and spaces.
        Assert.Equal(0, BookingFeedback.InsertBookingFeedback(7, 3, 5, "On time, tidy site", id))
        Assert.Contains("StoredProcedure BookingFeedback_Insert @BookingID=7 @CustomerContactID=3 @Rating=5 @Feedback=On time, tidy site ", db.Executed)
    End Sub

    <Fact>
    Public Sub OperatorTakenOffAnotherCustomersJobOnAnExtendedDateKeepsThatJobsRates()
        Dim db As New StandInDatabase()
        Dim columns = "BookingID,CustomerID,SupplierID,SupplierContactID,BookingDate,BookingTime,WeeklyCharge,DailyCharge,MonthlyCharge,PaymentDays"
        ' Booking 7 is the job being extended. Booking 12 is another customer's job with the same
        ' supplier contact 9 on the extension day, and it has its own rates and payment days.
        db.Answer("Booking_Select", columns, {7, 3, 5, 9, New Date(2025, 6, 2), New Date(2025, 6, 2, 7, 30, 0), 500D, 100D, 1500D, 7})
        db.Answer("Booking_SelectAll_BySupplierContactIDAndDate", columns, {12, 8, 5, 9, New Date(2025, 6, 3), New Date(2025, 6, 3, 6, 0, 0), 900D, 200D, 3000D, 14})
        ' Table types only the listed columns, from the first row. The remaining supplier columns
        ' are added afterwards as String columns and are left null in that row.
        Dim supplier = StandInDatabase.Table("SupplierID,SupplierTypeID,IsIndividual,LastName,LastUpdated,UpdatedBy,UpdateVer,AlwaysAvailable", {5, 1, False, "", New Date(2025, 1, 1), 1, New Byte() {}, True})
        For Each c In "AccountingID,Name,FirstName,Address,Suburb,State,Country,PostCode,SMSMobile,Phone,Fax,Email,WWW,VolumeDiscount,LastSync,ABN,ACN,AccountName,BSB,AccountNo,SecondMobile,SupTags,Rating,SecondaryEmail".Split(","c)
            supplier.Columns.Add(c)
        Next
        db.Answer("Supplier_Select", supplier)

        ' The site has no working days on the stand-in, so the job is booked on a non-working day.
        FormSteps.Click(Sub() BookingExtended.ExtendJob(Booking.SelectBooking(7), {New Date(2025, 6, 3)}, True), Sub(box) box.DialogResult = Windows.Forms.DialogResult.Yes)
        ' The log is split on either line ending, and Single requires exactly one Booking_Update
        ' for booking 12.
        Dim update = db.Executed.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries).Single(Function(l) l.StartsWith("StoredProcedure Booking_Update @BookingID=12 "))
        ' Booking 12 keeps its customer 8 but loses its supplier and its contact, both sent as -1,
        ' with an empty abbreviation.
        Assert.Contains(" @CustomerID=8 @CustomerAbbreviation= @SupplierID=-1 @SupplierContactID=-1 ", update)
        ' Its rates and payment days stay 900, 200, 3000 and 14, not the extended job's 500, 100,
        ' 1500 and 7.
        Assert.Contains(" @WeeklyCharge=900 @DailyCharge=200 @MonthlyCharge=3000 @PaymentDays=14 ", update)
    End Sub

    <Fact>
    Public Sub BookingRateUpdateReportsSuccess()
        Dim db As New StandInDatabase()
        ' updateBookingRate reports True, and the decimal 95D is logged as 95.
        Assert.True(BookingExtended.updateBookingRate(7, 2, 95D, 1, 0))
        Assert.Contains("StoredProcedure spUpdateBookingRate @BookingID=7 @rateType=2 @rate=95 ", db.Executed)
    End Sub
End Class
