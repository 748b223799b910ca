Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class BookingTests
    <Fact>
    Public Sub SelectedBookingIsUpdatedWithItsFields()
        Dim db As New StandInDatabase()
        db.Answer("Booking_Select", "BookingID,CustomerID,Notes,BookingDate,RentalType,DepotTime,Rate",
                  {7, 3, "old", New Date(2025, 3, 4), 2, DBNull.Value, "120"})
        Dim job = Booking.SelectBooking(7)
        Assert.Equal(BookingExtended.RentalTypeEnum.NonOperated, job.RentalType)
        Assert.False(job.DepotTime.HasValue)

        job.Notes = "new"
        Assert.Equal(0, BookingExtended.UpdateBooking(job))
        Dim line = db.Executed
        Assert.StartsWith("StoredProcedure Booking_Update @BookingID=7 ", line)
        Assert.Contains(" @CustomerID=3 ", line)
        Assert.Contains(" @Notes=new ", line)
        Assert.Contains(" @RentalType=2 ", line)
        Assert.Contains(" @Rate=120 ", line)
        Assert.Contains(" @DepotTime=NULL ", line)
    End Sub

    <Fact>
    Public Sub OperatorsJobsAreLoadedForADateRange()
        Dim db As New StandInDatabase()
        db.Answer("web_GetJobsForOperator", "BookingID,CustomerName", {12, "Acme"})
        Dim jobs = ClientApp.GetJobsForOperator(0, 3, 9, 0, New Date(2025, 3, 1), New Date(2025, 3, 31))
        Assert.Equal(12, jobs.Tables(0).Rows(0)("BookingID"))
    End Sub

    <Fact>
    Public Sub MissingBookingGivesNothing()
        Dim db As New StandInDatabase()
        Assert.Null(Booking.SelectBooking(7))
    End Sub

    <Fact>
    Public Sub CraneJobSavedWithoutDepotOrTypeOfWorkLoadsAgain()
        Dim db As New StandInDatabase()
        db.Answer("spCraneJob.get", "RequirePaperWork,JobChecked,LiftingGearRequired,LiftStudyRequired,TravelOption,isNotChargeable,isCraneSetupComplete,Crane_WorkingMode,TypeOfWorkId:Int64,DepotId:Int64",
                  {False, True, False, False, 1, False, True, 0, DBNull.Value, DBNull.Value})
        Dim job As New CraneJob(21)
        Assert.Equal(0, job.DepotID)
        Assert.Equal(0L, job.TypeOfWorkId)
    End Sub

    <Fact>
    Public Sub FeedbackTextIsInserted()
        Dim db As New StandInDatabase()
        Dim id As Integer = 0
        Assert.Equal(0, BookingFeedback.InsertBookingFeedback(7, 3, 5, "On time, tidy site", id))
        Assert.Contains("StoredProcedure BookingFeedback_Insert @BookingID=7 @CustomerContactID=3 @Rating=5 @Feedback=On time, tidy site ", db.Executed)
    End Sub
End Class
