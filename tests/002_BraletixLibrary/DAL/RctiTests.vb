Imports Braletix.Library
Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class RctiTests
    <Fact>
    Public Sub InvoiceLineTaxIsRoundedOnTheExactCents()
        Dim db As New StandInDatabase()
        ' TaxName is set to GST globally before the template is processed.
        GlobalApp.Settings = New SystemSetting(StartTests.SettingsRow("TaxName", "GST").Rows(0))
        ' The first table gives the supplier, and the second gives one docket line of 1 unit at
        ' 10.05 with 10 percent GST.
        db.Answer("rptRCTI.print_using_template",
                  StandInDatabase.Table("SUPPLIERNAME,SUPPLIER_INV_NUMBER", {"Hale Haulage", ""}),
                  StandInDatabase.Table("DocketID,CustomerID,Docket_Number,Booking_Date,Customer_Name,Item_Description,Item_Qty,Item_UnitPrice,GSTPercent",
                                        {41L, 3, "D-77", New Date(2025, 5, 2), "Acme", "Tipper hire", 1D, 10.05D, 10D}))
        Dim template = Text.Encoding.ASCII.GetBytes("{\rtf1\ansi [SUPPLIER_WORK_COMPLETED]\par}")
        Dim processed As New List(Of Long)
        Assert.Equal("", RCTITemplateUtils.processRCITTemplate(New List(Of Long) From {41}, 5, template, db.Folder, New Date(2025, 5, 31), New Date(2025, 5, 31), "", processed, Threading.CancellationToken.None))
        Using pdf = UglyToad.PdfPig.PdfDocument.Open(Path.Combine(db.Folder, "RCTI # D-77 - Hale Haulage.pdf"))
            Dim words = String.Join(" ", pdf.GetPages().SelectMany(Function(p) p.GetWords()).Select(Function(w) w.Text))
            ' 10% of 10.05 is 1.005, which rounds away from zero to 1.01.
            Assert.Contains("1.01", words)
            ' The line total is 10.05 plus the rounded tax of 1.01, which gives 11.06.
            Assert.Contains("11.06", words)
        End Using
    End Sub
End Class
