Imports Braletix.Library.DAL

<Collection("SQL stand-in")>
Public Class EstimationTests
    <Fact>
    Public Sub QuoteLineKeepsItsDisposalSiteTypeAndLinesAreDeletedByTheDeleteProcedures()
        Dim db As New StandInDatabase()
        Dim lineID As Integer = 0
        ' 2 is the only argument with that value, and it is logged as DisposalSiteType, while the
        ' machine id is logged as NULL.
        EstimationQuoteDetail.InsertEstimationQuoteDetail(5, "", 3, "", 0, 0, lineID, 0, 0, 0, 0, 0, 0, 0, 1, 10, 1, 0, 2, 0, 0)
        Assert.Contains(" @MachineID=NULL @DisposalSiteType=2 ", db.Executed)

        EstimationQuoteDetail.DeleteEstimationQuoteDetail(8)
        EstimationMaterial.DeleteEstimationMaterial(3)
        ' The NewLine after each id shows that the key is the last logged parameter, so 8 cannot
        ' match as the prefix of a longer value.
        Assert.Contains("StoredProcedure EstimationQuoteDetail_Delete @QuoteDetailID=8" & Environment.NewLine, db.Executed)
        Assert.Contains("StoredProcedure EstimationMaterial_Delete @EstimationMaterialID=3" & Environment.NewLine, db.Executed)
    End Sub

    <Fact>
    Public Sub RecordsSavedWithoutTheirOptionalKeysReadBack()
        Dim db As New StandInDatabase()
        ' MaterialTypeID, ToAddressID and DumpSiteID are typed explicitly because their DBNull
        ' values would otherwise make them String columns.
        db.Answer("EstimationQuoteDetail_SelectAll", "QuoteDetailID,QuoteID,AccessDetail,MaterialTypeID:Int32,AddressName,ToAddressID:Int64,DumpSiteID:Int32,QuoteType",
                  {8, 5, "", DBNull.Value, "", DBNull.Value, DBNull.Value, 1})
        Dim line = EstimationQuoteDetail.SelectAllAsListEstimationQuoteDetail().Single()
        ' A null MaterialTypeID reads back as 0.
        Assert.Equal(0, line.MaterialTypeID)

        db.Answer("EstimationBuyBack_Select", "BuyBackID,QuoteID,ClientID,ClientContactID:Int32,LastUpdated,UpdatedBy,DateAdded,AddedBy,CommenceDate,SiteInspected,MaterialInspected",
                  {4, 5, 6, DBNull.Value, Date.Now, 1, Date.Now, 1, Date.Today, True, False})
        ' A null ClientContactID on a buy-back also reads back as 0.
        Assert.Equal(0, EstimationBuyBack.SelectBuyBack(4).ClientContactID)
    End Sub
End Class
