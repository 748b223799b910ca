Imports System.Windows.Forms
Imports Braletix.Library
Imports DevExpress.XtraEditors
Imports MimeKit

<Collection("SQL stand-in")>
Public Class FormTests
    Private Shared Function Message(ByVal booking As Long, ByVal sendTo As String, ByVal content As String) As MyMessage
        Return New MyMessage With {.BookingID = booking, .Content = content, .EmailSubject = "Booking " & booking, .MsgType = SMSUtils.MessageType.SMS,
            .SentTo = New List(Of MailboxAddress) From {New MailboxAddress(sendTo, sendTo)}}
    End Function

    Private Shared Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
        Next
    End Sub

    <Fact>
    Public Sub EditedSmsTextGoesBackIntoEveryMessageItStandsFor()
        Dim msgs As New List(Of MyMessage) From {Message(12, "0400111222", "Start 7am"), Message(12, "0400333444", "Start 7am"), Message(15, "0400555666", "Start 8am")}
        Using form As New frmChangeSMSMessage("Send SMS", msgs)
            form.Show()
            form.chkIdentical.Checked = True
            Pump()

            Dim editors = form.XtraTabControl1.TabPages(0).Controls(0).Controls.OfType(Of ctrSMS)().ToList()
            Assert.Single(editors)
            Assert.Contains("0400333444", editors(0).Phones)
            editors(0).Content = "Start 6am"
            form.btnOk.PerformClick()
        End Using

        Assert.Equal({"Start 6am", "Start 6am", "Start 8am"}, msgs.Select(Function(m) m.Content))
    End Sub

    <Fact>
    Public Sub AuditShowsTheRowsHistory()
        Dim db As New StandInDatabase()
        db.Answer("spExplainAudit", "AuditDate,UserName,Action,isDeleted", {New Date(2025, 5, 1), "ann", "Inserted", False}, {New Date(2025, 5, 2), "bob", "Deleted", True})
        Using ctr As New ctrAudit()
            ctr.InitMe("OperatorPortfolio", 9)

            Assert.Equal(2, ctr.vwContact.RowCount)
            Assert.Equal("bob", ctr.vwContact.GetDataRow(1)("UserName"))
        End Using
    End Sub

    <Fact>
    Public Sub SheetRowsAreMappedToTheImportProcedure()
        Dim db As New StandInDatabase()
        db.Answer("procImport.columns", "excelcol,par,isrequired", {"Name", "@Name", True}, {"Color", "@Color", False})
        db.Answer("procImport.import", "sp,SubMode", {"procSupplierTypeImport", "types"})
        db.Answer("procSupplierTypeImport.import", "tablename,id,color", {"SupplierType", 7, "-65536"})
        db.Answer("SystemSetting", "SystemColors", {""})
        Dim sheet As New DataTable()
        sheet.Columns.Add("Name")
        sheet.Columns.Add("Color")
        sheet.Columns.Add("Error")
        sheet.Columns.Add("Valid", GetType(Boolean))
        sheet.Rows.Add("Crane hire", "Red")
        Dim tables As New DataTable()
        tables.Columns.Add("id")
        tables.Columns.Add("name")
        tables.Rows.Add("SupplierType", "Supplier Types")

        Using ctr As New ctrSheet() With {.ImportProc = "procImport"}
            ctr.InitMe(sheet, "Supplier Types", tables, {"Error", "Valid"})
            Assert.Equal("", ctr.ValidateRows("Error", "Valid"))
            Assert.True(ctr.Import())
        End Using

        Dim log = db.Executed
        Assert.Contains("StoredProcedure procSupplierTypeImport @mode=validate @submode=types @Name=Crane hire @Color=" & Drawing.Color.Red.ToArgb(), log)
        Assert.Contains("<SupplierType ID=""7""><Color>-65536</Color></SupplierType>", log)
    End Sub

    <Fact>
    Public Sub CheckedContactsMakeTheEmailList()
        Dim db As New StandInDatabase()
        db.Answer("CustomerContact_SelectAll_ByCustomerID", "CustomerContactId,ContactName,Email", {1, "Amy", "amy@mail.test"}, {2, "Bob", "bob@mail.test"})
        Dim customer = StartTests.RowFor(Sub(r)
                                             Dim c As New DAL.Customer(r)
                                         End Sub, "CustomerID,Name,IsIndividual,LastName,LastUpdated,UpdatedBy,UpdateVer,PriceListID", 4, "Bayside Civil", False, "", Date.Now, 1, New Byte() {1}, 8)
        Dim answer As New DataSet()
        answer.Tables.Add(customer)
        answer.WriteXml(Path.Combine(db.Folder, "Customer_Select.xml"), XmlWriteMode.WriteSchema)

        Using form As New frmSelectContact() With {.CustomerID = 4, .AllowMany = True, .ShowEmailTextbox = True, .Emails = "amy@mail.test"}
            form.Show()
            Pump()
            form.vwCustomerContact.SetRowCellValue(1, "chk", True)
            form.btnOk.PerformClick()

            Assert.Equal("amy@mail.test;bob@mail.test", form.Emails)
            Assert.Equal("1,2", form.SelectedCustomerContactIds)
            Assert.Equal(DialogResult.OK, form.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub EmailFormSendsEachBookingsMail()
        Dim db As New StandInDatabase()
        Dim smtp As New LocalSmtp()
        db.Answer("SMTPSetting", "ServerName,Port,isAuthenticated,BCCCustomer,BCCCustomerContact,SentFromUserId,SentFromDocketUserId,SentFromWHSUserId,InvoicingUserId,ssl,DeliveryMethod",
                  {"127.0.0.1", smtp.Port, True, False, False, 5, DBNull.Value, DBNull.Value, DBNull.Value, 0, 0})
        db.Answer("spUserSetting.smtp_setting", "SmtpUsername,SmtpPassword", {"depot", "secret"})
        db.Answer("User_Select", "UserID,FullName,Email,UpdatedBy", {5, "Depot Office", "depot@mail.test", 1})
        GlobalApp.currentUser = New DAL.User With {.UserID = 5}

        Using form As New frmEmail({Message(12, "site@mail.test", "Your docket")}.ToList(), SMSUtils.EmailAttachmentSources.Free, "", AutoloadAttachment:=False)
            form.Show()
            Pump()
            form.cmdSend.PerformClick()
            Assert.Equal(DialogResult.OK, form.DialogResult)
        End Using

        smtp.Session.Wait(10000)
        Dim text = smtp.Transcript.ToString()
        Assert.Contains("MAIL FROM:<depot@mail.test>", text)
        Assert.Contains("RCPT TO:<site@mail.test>", text)
        Assert.Contains("Subject: Booking 12", text)
    End Sub
    <Fact>
    Public Sub AProjectsOverriddenSupplierRateIsSaved()
        Dim db As New StandInDatabase()
        GlobalApp.currentUser = New DAL.User With {.UserID = 5}
        db.Answer("RateType_SelectAll", "RateTypeID,TypeName", {1, "Hourly"}, {2, "Daily"})
        db.Answer("CivilProjects", "CivilProjectsID,MachineID,SupplierMachineID,SupplierID,StartDate,RateTypeId,Rate", {10, DBNull.Value, DBNull.Value, DBNull.Value, New Date(2025, 7, 1), 2, 850D})
        Dim noSuppliers As New DataSet()
        noSuppliers.Tables.Add("Table").Columns.Add("SupplierMachineID", GetType(Integer))
        noSuppliers.WriteXml(Path.Combine(db.Folder, "SupplierMachineAttachment_SelectByMachineIDWithAttachmentsIDs.xml"), XmlWriteMode.WriteSchema)

        Using form As New frmSetSupplierRate(10)
            form.Show()
            Pump()
            form.ctrSupplierRateMatrix1.spOverwriteRate.Value = 900D
            form.btnConfirm.PerformClick()
            Assert.Equal(DialogResult.OK, form.DialogResult)
        End Using

        Assert.Contains("StoredProcedure spCivilProjects_SetSupplierRate", db.Executed)
        Assert.Contains("@isOverrideSupplierRate=True @OverrideSupplierRate=900 @RateTypeID=2", db.Executed)
        Assert.Contains("@CivilProjectsID=10 @userId=5", db.Executed)
    End Sub
    <Fact>
    Public Sub ASuppliersActiveComplianceItemsAreListed()
        Dim db = New StandInDatabase()
        GlobalApp.currentUser = New DAL.User With {.UserID = 5, .IsAdministrator = True}
        db.Answer("spPortfolio.suppliers", "OperatorPortfolioID,proftfoliotype,Name,Identifier,ExpiryDate,isArchive,PortfolioTags",
                  {31, "Insurance", "Public liability", "PL-1", New Date(2026, 1, 31), False, ""}, {32, "Licence", "EPA licence", "EPA-9", New Date(2025, 12, 1), False, ""})

        Using host As New Form(), ctr As New ctrPortfolio() With {.Dock = DockStyle.Fill}
            host.Controls.Add(ctr)
            host.Show()
            ctr.Init(9, DAL.PortfolioSource.SupplierPortfolio, 9, "")
            Dim until = Date.Now.AddSeconds(10)
            While ctr.vwPortfolio.RowCount < 2 AndAlso Date.Now < until
                Pump()
            End While

            Assert.Equal("Public liability", ctr.vwPortfolio.GetDataRow(0)("Name"))
            Assert.Equal("EPA-9", ctr.vwPortfolio.GetDataRow(1)("Identifier"))
            Assert.False(ctr.vwPortfolio.Columns("isArchive").Visible)
            Assert.True(ctr.cmdAdd.Enabled)
        End Using
    End Sub
End Class
