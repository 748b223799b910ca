Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class DeleteTests
    <Fact>
    Public Sub DeletingARowRunsItsDeleteCommand()
        Dim db As New StandInDatabase()
        ' Each delete returns 0. The ones given a byte array log more parameters after the key, so
        ' their lines are checked with StartsWith instead of Equal.
        Assert.Equal(0, QuoteItem.DeleteQuoteItem(11))
        Assert.Equal(0, SMSAlert.DeleteSMSAlert(12, New Byte() {1}))
        Assert.Equal(0, SecondCustomer.DeleteSecondCustomer(13))
        Assert.Equal(0, SupplierMachineAttachmentSize.DeleteSupplierMachineAttachmentSize(14, New Byte() {1}))
        Assert.Equal(0, State.DeleteState(15))
        ' The lines come out in call order, one per command.
        Dim lines = db.Executed.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("StoredProcedure QuoteItem_Delete @QuoteItemID=11", lines(0))
        Assert.StartsWith("StoredProcedure SMSAlert_Delete @SMSAlertID=12 ", lines(1))
        Assert.Equal("StoredProcedure SecondCustomer_Delete @SecondCustomerID=13", lines(2))
        Assert.StartsWith("StoredProcedure SupplierMachineAttachmentSize_Delete @SupplierMachineAttachmentSizeID=14 ", lines(3))
        ' State is deleted by a text command, which is logged as its SQL followed by the
        ' parameter.
        Assert.Equal("Text delete from [State] where StateID=@StateID @StateID=15", lines(4))
    End Sub
End Class
