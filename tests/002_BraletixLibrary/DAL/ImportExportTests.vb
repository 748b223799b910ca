Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class ImportExportTests
    ''' <summary>The export object a field map fills: its property names are the map's elements.</summary>
    Public Class InvoiceExport
        ''' <summary>
        ''' The properties are Object so that a field with no value can stay Nothing, which the
        ''' asserts check.
        ''' </summary>
        Public Property Reference As Object
        Public Property Started As Object
        Public Property Invoice As Object
    End Class

    <Fact>
    Public Sub SaleFieldMapCopiesBookingFieldsIntoTheExport()
        Dim db As New StandInDatabase()
        ' SalesFieldMap 4 selects the field map template answered next.
        db.Answer("SystemSetting", "SalesFieldMap", {4})
        ' Element names in the map are export properties and their children are booking fields.
        ' Reference gets CustOrderNum, Unknown matches no export property, Invoice asks for
        ' InvoiceID, and Started is not mapped.
        db.Answer("FieldMapTemplate_Select", "FieldMapTemplateID,FieldMapType,MapObjectType,Name,FieldMap,LastUpdated,UpdatedBy,UpdateVer",
                  {4, 1, 1, "Sales", "<Map><Reference><CustOrderNum/></Reference><Unknown><Notes/></Unknown><Invoice><InvoiceID/></Invoice></Map>", Date.Now, 1, New Byte() {1}})
        db.Answer("Booking_Select", "BookingID,CustOrderNum", {9, "PO-55"})
        ' It is declared As Object so that export.Reference and the other members below are read
        ' through late binding.
        Dim export As Object = New InvoiceExport()
        Dim source As New Exporting.PreAccountingClass(9, 0)
        Exporting.Sale.TranslateSaleFields(export, source)
        Assert.Equal("PO-55", export.Reference)
        ' Started has no map element, so it stays Nothing.
        Assert.Null(export.Started)
        ' The next invoice number cannot be read here, which must not give invoice 0.
        Assert.Null(export.Invoice)

        ' The same map with an XML declaration before the root must still be read.
        db.Answer("FieldMapTemplate_Select", "FieldMapTemplateID,FieldMapType,MapObjectType,Name,FieldMap,LastUpdated,UpdatedBy,UpdateVer",
                  {4, 1, 1, "Sales", "<?xml version=""1.0""?><Map><Reference><CustOrderNum/></Reference></Map>", Date.Now, 1, New Byte() {1}})
        export = New InvoiceExport()
        Exporting.Sale.TranslateSaleFields(export, source)
        Assert.Equal("PO-55", export.Reference)
    End Sub

    <Fact>
    Public Sub StreetImportUpdatesKnownStreetsAndInsertsNewOnes()
        Dim db As New StandInDatabase()
        ' The stored street has id 12, page 55 and Loc1 C.
        db.Answer("UBDRef_SelectAll", "UBDRefID,StreetName,StreetType,Suburb,Page,Loc1,Loc2,UpdatedBy,DateUpdated,UpdateVer",
                  {12, "Jan Muller", "Dr", "Wyndham", "55", "C", 4, 1, Date.Now, New Byte() {1}})
        Dim batch As New Importing.UBDRef()
        ' It matches the stored street by name, type and suburb, and has a new page 56 and an
        ' empty Loc1.
        Dim known As New UBDRef With {.StreetName = "Jan Muller", .StreetType = "Dr", .Suburb = "Wyndham", .Page = "56", .Loc1 = ""}
        batch.Add(known)
        batch.Add(New UBDRef With {.StreetName = "Acacia", .StreetType = "Ave", .Suburb = "Wyndham", .Page = "3", .Loc1 = "A"})
        Dim failed, succeeded As Integer
        Assert.True(batch.Import(failed, succeeded))
        Assert.Equal(0, failed)
        ' Both items count as succeeded: the known street and the new one.
        Assert.Equal(2, succeeded)
        ' After the import, the known item takes the stored id 12, gets C where its own Loc1 was
        ' empty, and keeps its own page 56.
        Assert.Equal(12, known.UBDRefID)
        Assert.Equal("C", known.Loc1)
        Assert.Equal("56", known.Page)
    End Sub
End Class
