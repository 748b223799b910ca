Imports Braletix.Library.DAL

''' <summary>
''' The [bracketed] sections of a message template are filled from the booking's tag query. A
''' section whose tag value is DBNull is dropped whole. Bare tag names outside brackets are not
''' touched.
''' </summary>
<Collection("SQL stand-in")>
Public Class TemplateMergeTests
    <Fact>
    Public Sub JobMessageTemplateIsFilledFromTheBookingTags()
        Dim db As New StandInDatabase()
        ' The JobSMS element holds the template that GetSMSMessage picks for
        ' BookingMessage.JobSMS.
        db.Answer("SystemSetting", "SMSFormat,SupplierRequest",
                  {"<BookingMessages><JobSMS>Job [JOBID] at [the site SUBURB][, gate GATECODE] for [CUSTOMERNAME]</JobSMS></BookingMessages>", ""})
        db.Answer("Booking_Select", "BookingID,CustomerID,MachineID", {31, 4, 0})
        db.Answer("spTagProcessing.IMAGE_TAGS", "tags", {""})
        db.Answer("spTagProcessing_Material", "MATERIAL", {"Sand"})
        ' GATECODE is DBNull, so the whole "[, gate GATECODE]" section drops out. The other three
        ' sections lose their brackets and take 31, Kew and the customer name, which gives the
        ' expected sentence.
        db.Answer("spTagProcessing", "JOBID,SUBURB,GATECODE,CUSTOMERNAME", {31, "Kew", DBNull.Value, "Acme"})
        Assert.Equal("Job 31 at the site Kew for Acme", BookingSMSExtended.GetSMSMessage(SystemSettingsExtended.BookingMessage.JobSMS, 31, False))

        ' A tag outside brackets after a closed field is left alone; only the later field is filled.
        Dim message As New BookingMessage("[Dear Sir,] SUBURB and SUBURB roads[ near SUBURB]")
        message.TranslateField_New("SUBURB", "Kew")
        ' "[Dear Sir,]" holds no tag and keeps its brackets. Only the last bracketed SUBURB
        ' becomes "Kew".
        Assert.Equal("[Dear Sir,] SUBURB and SUBURB roads near Kew", message.Message)
    End Sub

    <Fact>
    Public Sub InvoicePdfIsNotMadeWhenItsTagsCannotBeTranslated()
        Dim db As New StandInDatabase()
        Dim template = StandInDatabase.Table("TemplateName,TemplateContent", {"Invoice.rtf", Text.Encoding.ASCII.GetBytes("{\rtf1\ansi Invoice [INVNUM]\par}")})
        db.Answer("spTemplate.invoice_template_print", template)
        ' Each procedure gets its own copy of the template table, so the two answers never hand
        ' out the same DataTable instance.
        db.Answer("spTemplate.subcontractor_template_print", template.Copy())
        ' The invoice tags' query fails, as a database that cannot answer it does.
        File.WriteAllText(Path.Combine(db.Folder, "spTagProcessing.translate_invoice.xml"), "<NewDataSet>")
        ' Both template functions report the failure through a returned string that starts with
        ' "ERROR:" rather than by throwing.
        Assert.StartsWith("ERROR:", ProcessTemplateFunctions.processInvoiceTemplate(41, 7, "INV-41"))
        Assert.StartsWith("ERROR:", ProcessTemplateFunctions.processSubContractorInvoiceTemplate(41, 7))
    End Sub
End Class
