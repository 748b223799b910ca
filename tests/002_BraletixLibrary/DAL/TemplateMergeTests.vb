Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class TemplateMergeTests
    <Fact>
    Public Sub JobMessageTemplateIsFilledFromTheBookingTags()
        Dim db As New StandInDatabase()
        db.Answer("SystemSetting", "SMSFormat,SupplierRequest",
                  {"<BookingMessages><JobSMS>Job [JOBID] at [the site SUBURB][, gate GATECODE] for [CUSTOMERNAME]</JobSMS></BookingMessages>", ""})
        db.Answer("Booking_Select", "BookingID,CustomerID,MachineID", {31, 4, 0})
        db.Answer("spTagProcessing.IMAGE_TAGS", "tags", {""})
        db.Answer("spTagProcessing_Material", "MATERIAL", {"Sand"})
        db.Answer("spTagProcessing", "JOBID,SUBURB,GATECODE,CUSTOMERNAME", {31, "Kew", DBNull.Value, "Acme"})
        Assert.Equal("Job 31 at the site Kew for Acme", BookingSMSExtended.GetSMSMessage(SystemSettingsExtended.BookingMessage.JobSMS, 31, False))

        ' A tag outside brackets after a closed field is left alone; only the later field is filled.
        Dim message As New BookingMessage("[Dear Sir,] SUBURB and SUBURB roads[ near SUBURB]")
        message.TranslateField_New("SUBURB", "Kew")
        Assert.Equal("[Dear Sir,] SUBURB and SUBURB roads near Kew", message.Message)
    End Sub
End Class
